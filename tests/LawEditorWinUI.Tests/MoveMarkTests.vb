Imports LawEditor.Biz.Structure.View

''' <summary>
''' 이동표시 (updateToForceMove with LEFT_MOVE_MARK and the menu's item below the article) on a 호 and a
''' 목 of the 개정 pane, its dialog (frmRevisionMove) worked as a user works it.
''' </summary>
Public Class MoveMarkTests

    Private Shared ReadOnly Law As String() = {"시험법", "제1조(정의) 뜻은 다음과 같다.", " 1. 국도", " 2. 지방도", " 3. 군도는 다음과 같다.",
        "  가. 시도", "  나. 읍도", "  다. 면도", "  라. 리도", "제2조(목적) 이 법은 도로에 관하여 규정한다."}

    ''' <summary>
    ''' 이동표시 with the caret on the given line of the 개정 pane, the number typed in the dialog and 확인, then
    ''' 취소 where the dialog stays. Gives the dialog's guide, the message shown (or Nothing) and the lines after.
    ''' </summary>
    Private Shared Function MarkMove(ByVal line As Integer, ByVal typed As String) As String()
        Using host As New ReviewPanelTests.HostMain()
            Dim draft As LEHwpEdit = OpenDraft(host, Law, line)
            Dim guide As String = Nothing
            Dim message As String = Nothing
            Dim dialog As Form = Nothing
            Dim click = Sub(name As String) dialog.BeginInvoke(Sub() If dialog.Visible Then CType(AttachedTableTests.AllControls(dialog).Single(Function(c) c.Name = name), Button).PerformClick())
            ' 확인 is clicked after the timer's turn, so that the timer answers the message it may bring; 취소 after that message.
            AttachedTableTests.Answering(Sub() host.updateToForceMove(LawMenuEventType.LEFT_MOVE_MARK, LawMenuEventType.LAW_AUTHORREV_HANG, "목"),
                Function(form)
                    If Not TypeOf form Is frmRevisionMove Then Return False
                    dialog = form
                    Dim all = AttachedTableTests.AllControls(form)
                    all.Single(Function(c) c.Name = "txt_idxToNo").Text = typed
                    guide = String.Join("", {"lbl_guidePre", "lbl_guideIndexPre", "txt_idxToNo", "lbl_guideMid"}.Select(Function(n) all.Single(Function(c) c.Name = n).Text))
                    click("btnOk")
                    Return True
                End Function,
                Function(form)
                    ' Mono's message box keeps its text in a field of its own.
                    message = CStr(form.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(form))
                    If Not AttachedTableTests.Press(form, "OK") Then Return False
                    click("btnCancel")
                    Return True
                End Function)
            Return {guide, message}.Concat(draft.UtilHwp.GetText(False).Split({vbCrLf}, StringSplitOptions.None)).ToArray()
        End Using
    End Function

    ''' <summary>The law in the 현행 and 개정 panes of host, shown, with the caret on the given line of the 개정 pane, which it gives.</summary>
    Friend Shared Function OpenDraft(ByVal host As ReviewPanelTests.HostMain, ByVal text As String(), ByVal line As Integer) As LEHwpEdit
        host.workspaceDataList = New LawViewMainList()
        host.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.BODY).LawDataAdd("시험법", "시험법", True, "", "", "", LawViewDataFileStateType.NONE, LawViewDataFileType.NONE)
        Dim workspace As uWorkspaceMainTab = ReviewPanelTests.EditorArea(host)
        workspace.SetEditorDataAllReflesh(False)
        workspace.GetSelectedHwpControl(LawWorkDetType.OriginalJoMun).UtilHwp.InsertText(String.Join(vbCrLf, text) & vbCrLf)
        Dim draft As LEHwpEdit = workspace.GetSelectedHwpControl()
        draft.UtilHwp.InsertText(String.Join(vbCrLf, text) & vbCrLf)
        host.Show()
        draft.UtilHwp.SetPos(0, line, 3)
        Return draft
    End Function

    ''' <summary>On a 목 the dialog asks for a letter with no 제 before it, and the letter typed names the 목 the mark moves it from.</summary>
    <Fact>
    Public Sub AMoveMarkOnAnItemTakesItsLetter()
        Dim result As String() = MarkMove(6, "라")
        Assert.Equal("종전의 라목의 ", result(0))
        Assert.Null(result(1))
        Assert.Equal("  나. 읍도  <종전의 라목에서 이동>", result(2 + 6))
    End Sub

    ''' <summary>A 호 or a 목 can't be marked as moved from its own number, as a 항 can't.</summary>
    <Fact>
    Public Sub AMoveMarkFromItsOwnNumberIsRefused()
        For Each own In {(3, "2"), (6, "나")}
            Dim result As String() = MarkMove(own.Item1, own.Item2)
            Assert.StartsWith("같은 ", result(1))
            Assert.Equal(Law, result.Skip(2).Take(Law.Length))
        Next
    End Sub

End Class
