' Runs a find and find-and-replace dialog against the HWP control wrapped by an LEHwpEdit. The
' constructor picks a mode that shows or hides the replace controls and sets ReplaceFunction,
' which the keyboard shortcuts check. Each button calls SetParams to build a new action and
' FindReplace parameter set in the shared UtilHwpCtrl fields, then runs that action, so SetParams
' must come before Execute. After every button press the typed strings go into the global
' FindHistory and ReplaceHistory lists, and the drop-downs are reloaded from those lists.
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl

Public Class frmFindReplaceTool

    ''' <summary>
    ''' Set only by the two-argument constructor, and every search button reaches the editor through
    ''' it.
    ''' </summary>
    Private planHwpCtrl As LEHwpEdit
    ''' <summary>
    ''' True in replace mode. It enables the S and A shortcuts and decides whether R replaces or
    ''' switches the dialog to replace mode. It starts True, so a form built with the parameterless
    ''' constructor acts as replace mode.
    ''' </summary>
    Private ReplaceFunction As Boolean = True

    Public Enum FindType
        Find
        FindReplaceTool
    End Enum

    ''' <summary>
    ''' Mode is chosen once here. Afterwards only the change button can move from find-only to
    ''' replace mode, and nothing moves it back.
    ''' </summary>
    Public Sub New(ByVal FindType As FindType, ByVal LeHwp As LEHwpEdit)
        InitializeComponent()
        planHwpCtrl = LeHwp

        Select Case FindType
            Case LawEditor.WinUI.frmFindReplaceTool.FindType.Find
                FindTool()
                Exit Select
            Case LawEditor.WinUI.frmFindReplaceTool.FindType.FindReplaceTool
                FindReplaceTool()
                Exit Select
        End Select

    End Sub

    Public Sub New()
        InitializeComponent()

    End Sub

    Private Sub frmFindReplaceTool_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        cmb_directionCombo.Items.Clear()
        ' The ids 0, 1 and 2 are passed to the control as the Direction item in SetParams. The
        ' labels mean down, up and whole document.
        cmb_directionCombo.Items.Add(New ComboBoxData("0", "아래쪽"))
        cmb_directionCombo.Items.Add(New ComboBoxData("1", "위쪽"))
        cmb_directionCombo.Items.Add(New ComboBoxData("2", "문서 전체"))
        ' Index 2 makes searching the whole document the default.
        cmb_directionCombo.SelectedIndex = 2

        ' Fills both drop-downs from the global histories, so earlier searches are offered again.
        getToolUseHistory("All")
        cbt_findText.Focus()
    End Sub

    Private Sub LeaveFocus(ByVal sender As Object, ByVal e As EventArgs) Handles cbt_findText.Leave, cbt_replaceText.Leave
    End Sub

    Private Sub cbt_findText_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles cbt_findText.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.Enter Then
            btn_findNext.PerformClick()
        End If
    End Sub

    Private Sub Input_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles cbt_replaceText.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.Enter Then
            btn_replace.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Bare letter keys act as shortcuts only while focus is on a button, check box or the
    ''' direction combo. The two text boxes have their own handlers, so typing in them is not
    ''' intercepted.
    ''' </summary>
    Private Sub Tool_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles btn_close.KeyDown, btn_replace.KeyDown, _
                btn_findNext.KeyDown, btn_replaceAll.KeyDown, btn_change.KeyDown, chk_severalWords.KeyDown, _
                chk_watchCase.KeyDown, chk_wholeWordOnly.KeyDown, chk_useWildCards.KeyDown, chk_autoSpell.KeyDown, cmb_directionCombo.KeyDown, chk_allWordForms.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.E Then
            cbt_findText.Focus()
        ElseIf e.KeyCode = Keys.P Then
            cbt_replaceText.Focus()
        ElseIf e.KeyCode = Keys.U Then
            chk_watchCase.Checked = Not chk_watchCase.Checked
            chk_watchCase.Focus()
        ElseIf e.KeyCode = Keys.W Then
            chk_wholeWordOnly.Checked = Not chk_wholeWordOnly.Checked
            chk_wholeWordOnly.Focus()
        ElseIf e.KeyCode = Keys.M Then
            chk_severalWords.Checked = Not chk_severalWords.Checked
            chk_severalWords.Focus()
        ElseIf e.KeyCode = Keys.J Then
            chk_allWordForms.Checked = Not chk_allWordForms.Checked
            chk_allWordForms.Focus()
        ElseIf e.KeyCode = Keys.T Then
            chk_useWildCards.Checked = Not chk_useWildCards.Checked
            chk_useWildCards.Focus()
        ElseIf e.KeyCode = Keys.S Then
            If ReplaceFunction Then
                chk_autoSpell.Checked = Not chk_autoSpell.Checked
                chk_autoSpell.Focus()
            End If
        ElseIf e.KeyCode = Keys.D Then
            ' D cycles the direction. At the last index (2) it wraps to 0, and from 0 it goes to
            ' 1. With nothing selected (-1) the selection stays unchanged.
            If cmb_directionCombo.SelectedIndex >= cmb_directionCombo.Items.Count - 1 Then
                cmb_directionCombo.SelectedIndex = 0
            ElseIf cmb_directionCombo.SelectedIndex >= 0 Then
                cmb_directionCombo.SelectedIndex = cmb_directionCombo.SelectedIndex + 1
            End If
            cmb_directionCombo.Focus()
        ElseIf e.KeyCode = Keys.R Then
            If ReplaceFunction Then
                btn_replace.PerformClick()
            Else
                btn_change.PerformClick()
            End If
            cbt_findText.Focus()
        ElseIf e.KeyCode = Keys.F Then
            btn_findNext.PerformClick()
            cbt_findText.Focus()
        ElseIf e.KeyCode = Keys.A Then
            If ReplaceFunction Then
                btn_replaceAll.PerformClick()
                cbt_findText.Focus()
            End If
        End If
        ' Leaving Handled False lets the key also reach the focused control's default handling.
        e.Handled = False
    End Sub

    ''' <summary>
    ''' Returns False when the find text is empty, so no action is created and callers skip Execute.
    ''' Otherwise it returns True once the parameter set is filled.
    ''' </summary>
    Private Function SetParams(ByVal action As String)
        If cbt_findText.Text.Length > 0 Then
            'set HwpAction object and Hwpset object

            UtilHwpCtrl.ExecFindAction = planHwpCtrl.AxHwpCtrl1.CreateAction(action)
            UtilHwpCtrl.FindReplacePSet = planHwpCtrl.AxHwpCtrl1.CreateSet("FindReplace")

            ' GetDefault fills the set with the action's defaults before the dialog's own values
            ' overwrite the items below.
            UtilHwpCtrl.ExecFindAction.GetDefault(UtilHwpCtrl.FindReplacePSet)

            UtilHwpCtrl.FindReplacePSet.SetItem("FindString", cbt_findText.Text)
            UtilHwpCtrl.FindReplacePSet.SetItem("ReplaceString", cbt_replaceText.Text)
            UtilHwpCtrl.FindReplacePSet.SetItem("IgnoreMessage", False)

            UtilHwpCtrl.FindReplacePSet.SetItem("MatchCase", chk_watchCase.Checked)
            UtilHwpCtrl.FindReplacePSet.SetItem("WholeWordOnly", chk_wholeWordOnly.Checked)
            UtilHwpCtrl.FindReplacePSet.SetItem("SeveralWords", chk_severalWords.Checked)
            UtilHwpCtrl.FindReplacePSet.SetItem("AllWordForms", chk_allWordForms.Checked)
            UtilHwpCtrl.FindReplacePSet.SetItem("UseWildCards", chk_useWildCards.Checked)
            ' Always False in find-only mode, because FindTool clears this box before hiding it.
            UtilHwpCtrl.FindReplacePSet.SetItem("AutoSpell", chk_autoSpell.Checked)
            ' The combo id string is converted to a number, for example "2" becomes 2.
            UtilHwpCtrl.FindReplacePSet.SetItem("Direction", Convert.ToInt64(cmb_directionCombo.SelectedItem.id))

            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' "Find" reloads only the find list, "Replace" only the replace list, and "All" both. Any
    ''' other value changes nothing.
    ''' </summary>
    Private Sub getToolUseHistory(Optional ByVal type As String = "All")
        If type = "Find" Or type = "All" Then
            cbt_findText.Properties.Items.Clear()

            For Each data As String In LEHwpEditGlobal.FindHistory
                cbt_findText.Properties.Items.Add(New ComboBoxData(data, data))
            Next

        End If

        If type = "Replace" Or type = "All" Then
            cbt_replaceText.Properties.Items.Clear()
            For Each data As String In LEHwpEditGlobal.ReplaceHistory
                cbt_replaceText.Properties.Items.Add(New ComboBoxData(data, data))
            Next

        End If

    End Sub

    ''' <summary>
    ''' Compares only with the last entry, so only consecutive repeats are skipped. For example,
    ''' history [a, b] plus a new search for a gives [a, b, a]. Each list is checked separately, so
    ''' replace text is recorded even when the find text is empty.
    ''' </summary>
    Private Sub ToolUseHistory()
        If cbt_findText.Text.Length > 0 Then
            Dim len As Integer = LEHwpEditGlobal.FindHistory.ToArray.Length
            Dim lastString As String = ""

            If (len <> 0) Then lastString = LEHwpEditGlobal.FindHistory.Item(len - 1)

            If lastString <> cbt_findText.Text Then
                LEHwpEditGlobal.FindHistory.Add(cbt_findText.Text)
                getToolUseHistory("Find")
            End If
        End If

        If cbt_replaceText.Text.Length > 0 Then
            Dim len As Integer = LEHwpEditGlobal.ReplaceHistory.ToArray.Length
            Dim lastString As String = ""

            If (len <> 0) Then lastString = LEHwpEditGlobal.ReplaceHistory.Item(len - 1)

            If lastString <> cbt_replaceText.Text Then
                LEHwpEditGlobal.ReplaceHistory.Add(cbt_replaceText.Text)
                getToolUseHistory("Replace")
            End If
        End If

    End Sub

    '******************* Replace
    Private Sub ReplaceButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_replace.Click
        If SetParams("ExecReplace") = True Then
            Dim check As Integer = 0
            check = UtilHwpCtrl.ExecFindAction.Execute(UtilHwpCtrl.FindReplacePSet)
            ' Moves the caret to where the control left the match after replacing.
            planHwpCtrl.UtilHwp.MoveCurrentCaret()
        End If

        ToolUseHistory()
    End Sub

    '******************* Find
    Private Sub FindButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_findNext.Click
        If SetParams("RepeatFind") = True Then
            Dim check As Integer = 0
            check = UtilHwpCtrl.ExecFindAction.Execute(UtilHwpCtrl.FindReplacePSet)
            planHwpCtrl.UtilHwp.MoveCurrentCaret()
            ' Scrolls the view 20 units above the current position so the match is not at the very
            ' top, clamped at 0. For example, position 15 becomes 0 and position 100 becomes 80.
            If planHwpCtrl.UtilHwp.getScrollVPos < 20 Then
                planHwpCtrl.UtilHwp.MoveScrollVert(0)
            Else
                planHwpCtrl.UtilHwp.MoveScrollVert(planHwpCtrl.UtilHwp.getScrollVPos - 20)
            End If
        End If
        ToolUseHistory()
    End Sub

    Private Sub ReplaceAllButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_replaceAll.Click
        If SetParams("AllReplace") = True Then
            Dim check As Integer = 0
            ' Moves to the start of the document first, so AllReplace begins from the top whatever
            ' the caret position was.
            planHwpCtrl.UtilHwp.MoveToBegin()
            check = UtilHwpCtrl.ExecFindAction.Execute(UtilHwpCtrl.FindReplacePSet)
        End If

        ToolUseHistory()
    End Sub

    Private Sub CloseButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_close.Click
        Me.Close()
    End Sub

    Private Sub ChangeButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_change.Click
        ' Switches the find-only dialog to replace mode. This button is visible only in find-only
        ' mode.
        FindReplaceTool()
    End Sub

    Private Sub FindTool()
        btn_replace.Hide()
        btn_replaceAll.Hide()
        ' Cleared before hiding, because SetParams still reads this box and a hidden checked box
        ' would otherwise be sent as AutoSpell.
        chk_autoSpell.Checked = False
        chk_autoSpell.Hide()
        ReplaceArea.Hide()

        btn_change.Show()

        btn_findNext.Text = "찾기(F)"
        Me.Text = "찾기"

        ' Turns off the S and A shortcuts and makes R press the change button instead of replace.
        ReplaceFunction = False
    End Sub

    Private Sub FindReplaceTool()
        btn_replace.Show()
        btn_replaceAll.Show()
        chk_autoSpell.Show()
        ReplaceArea.Show()

        btn_change.Hide()

        btn_findNext.Text = "다음 찾기(F)"
        Me.Text = "찾아 바꾸기"

        ReplaceFunction = True
    End Sub

End Class
