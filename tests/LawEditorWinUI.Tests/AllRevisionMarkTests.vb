''' <summary>
''' 전문개정's drop-down on the 개정 pane, its item clicked as a user clicks it (frmMain's drop-down dispatch,
''' forceUpdateToRevision): the piece before or after a 단서 or 후단 is marked under the name the item shows.
''' </summary>
Public Class AllRevisionMarkTests

    ''' <summary>The line of the caret after the item at index of 전문개정's drop-down is clicked.</summary>
    Private Shared Function Marked(ByVal line As Integer, ByVal index As Integer) As String
        Dim law As String() = {"시험법", "제1조(점검) ① 시장은 쉼터를 매년 점검한다. 다만, 새 쉼터는 다음 해부터 점검한다.",
                               "② 결과는 3년 동안 보관한다. 이 경우 전자문서로 보관할 수 있다."}
        Using host As New ReviewPanelTests.HostMain()
            Dim draft As LEHwpEdit = MoveMarkTests.OpenDraft(host, law, line)
            Dim ribbon As Object = GetType(frmMain).GetProperty("UMainMenu", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(host)
            Dim menu As Object = ribbon.GetType().GetProperty("pmUpadateToAllRev", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(ribbon)
            Dim link As DevExpress.XtraBars.BarItemLink = CType(menu, DevExpress.XtraBars.PopupMenu).ItemLinks(index)
            GetType(DevExpress.XtraBars.BarItem).GetMethod("PerformClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(link.Item, {link})
            Return draft.UtilHwp.GetText(False).Split({vbCrLf}, StringSplitOptions.None)(line)
        End Using
    End Function

    ''' <summary>단서 (item 3) on a paragraph whose second sentence opens with 다만, and 전단 (item 2) on one with a 후단.</summary>
    <Fact>
    Public Sub EachPieceIsMarkedUnderTheNameItsItemShows()
        Assert.EndsWith("다음 해부터 점검한다.  <단서 전문개정>", Marked(1, 3))
        Assert.EndsWith("보관할 수 있다.  <전단 전문개정>", Marked(2, 2))
    End Sub

End Class
