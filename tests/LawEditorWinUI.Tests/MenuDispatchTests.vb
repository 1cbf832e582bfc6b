''' <summary>
''' Each button and bar item of the main menu is clicked the way the program joins it: the click
''' goes through uMainMenu's handlers to OnMenuClick (frmMain.MenuProcess) or
''' OnMenuShowDropDownItemClick (frmMain's drop-down dispatch). The Tag that arrives must meet a
''' Case with code in exactly one of the two dispatchers. The Case labels are read from the
''' program's source, so no login, server or document is needed.
''' </summary>
Public Class MenuDispatchTests

    ''' <summary>Menu entries for which the program has no code: their click is dropped.</summary>
    Private Shared ReadOnly NoCode As LawMenuEventType() = {
        LawMenuEventType.ATFMMoveExchange, LawMenuEventType.RevisionProProcess2}

    Private Shared Function SourceFile(ByVal name As String) As String
        Dim dir As DirectoryInfo = New FileInfo(GetType(MenuDispatchTests).Assembly.Location).Directory
        ' Climbs from the test assembly's folder until an ancestor holds 022_LawEditorWinUI, so
        ' the program's source is read from the checkout beside the test build; if no ancestor has
        ' it, dir becomes Nothing and the loop throws.
        While Not Directory.Exists(Path.Combine(dir.FullName, "022_LawEditorWinUI"))
            dir = dir.Parent
        End While
        Return Path.Combine(dir.FullName, "022_LawEditorWinUI", "src", name)
    End Function

    ''' <summary>The values of the outer Case labels of a method's Select that have code under them.</summary>
    Private Shared Function HandledCases(ByVal fileName As String, ByVal methodStart As String) As HashSet(Of LawMenuEventType)
        Dim lines As String() = File.ReadAllLines(SourceFile(fileName))
        ' The method runs from the first line containing methodStart to the next line that holds
        ' only End Function or End Sub.
        Dim first As Integer = Array.FindIndex(lines, Function(l) l.Contains(methodStart))
        Dim last As Integer = Array.FindIndex(lines, first, Function(l) Regex.IsMatch(l, "^\s*End (Function|Sub)\s*$"))
        Dim indent = Function(l As String) l.Length - l.TrimStart().Length
        Dim cases As New List(Of Integer)
        For i As Integer = first To last
            If Regex.IsMatch(lines(i), "^\s*Case LawMenuEventType\.") Then cases.Add(i)
        Next
        ' Only the shallowest Case lines count, so the Cases of a nested Select are skipped; with
        ' outer Cases at 12 spaces and inner ones at 20, only the 12-space labels are read.
        Dim outer As Integer = cases.Min(Function(i) indent(lines(i)))
        Dim result As New HashSet(Of LawMenuEventType)
        For Each i As Integer In cases.Where(Function(c) indent(lines(c)) = outer)
            Dim label As String = lines(i)
            Dim j As Integer = i
            ' A label whose text before any apostrophe ends in a comma goes on to the next line,
            ' so "Case LawMenuEventType.A," followed by "LawMenuEventType.B" gives both A and B; j
            ' ends on the label's last line.
            While label.Split("'"c)(0).TrimEnd().EndsWith(",")
                j += 1
                label &= lines(j)
            End While
            Dim hasCode As Boolean = False
            ' The first line after the label that is neither blank nor a comment decides: deeper
            ' than the Case means code follows, while a next Case or End Select at the same or
            ' lower indent means the Case is empty and its values are not counted.
            For k As Integer = j + 1 To last
                Dim t As String = lines(k).Trim()
                If t = "" OrElse t.StartsWith("'") Then Continue For
                hasCode = indent(lines(k)) > outer
                Exit For
            Next
            If Not hasCode Then Continue For
            For Each m As Match In Regex.Matches(label.Split("'"c)(0), "LawMenuEventType\.(\w+)")
                ' Each name is parsed case-insensitively; a name that is not in LawMenuEventType
                ' throws and fails the test.
                result.Add(CType([Enum].Parse(GetType(LawMenuEventType), m.Groups(1).Value, True), LawMenuEventType))
            Next
        Next
        Return result
    End Function

    Private Shared Function Member(Of T)(ByVal owner As Object, ByVal name As String) As T
        ' Reads an instance property by name, public or not, so designer controls that VB exposes
        ' as properties (WithEvents members) can be reached.
        Return CType(owner.GetType().GetProperty(name, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic).GetValue(owner), T)
    End Function

    ''' <summary>
    ''' Depth-first walk over the control tree: a tagged button is yielded and its children are
    ''' still searched, and untagged controls are descended into as well.
    ''' </summary>
    Private Shared Iterator Function Buttons(ByVal parent As Control) As IEnumerable(Of DevExpress.XtraEditors.SimpleButton)
        For Each c As Control In parent.Controls
            If TypeOf c Is DevExpress.XtraEditors.SimpleButton AndAlso c.Tag IsNot Nothing Then Yield CType(c, DevExpress.XtraEditors.SimpleButton)
            For Each b In Buttons(c)
                Yield b
            Next
        Next
    End Function

    <Fact>
    Public Sub EveryMenuCommandReachesOneHandler()
        Dim menuCases As HashSet(Of LawMenuEventType) = HandledCases("frmMain.MenuProcess.vb", "Public Function MenuProcess(")
        Dim dropCases As HashSet(Of LawMenuEventType) = HandledCases("frmMain.MenuDropDown.vb", "Private Sub UMainMenu_OnMenuShowDropDownItemClick(")

        Dim menu As New uMainMenu()
        ' Fills the recent-files list, so the open menu has a recent-file entry to click along
        ' with the fixed entries.
        menu.SetRecentFilesList(New LawRecentFiles With {.RecentFiles = {"C:\법령안.law3"}, .RecentFilesPG = {}})

        Dim toMenuProcess As New List(Of Object)
        Dim toDropDown As New List(Of Object)
        ' MenuProcess works on the sender's Tag, while the drop-down dispatch gets the clicked
        ' item's Tag from the event args, so each list records what its dispatcher would see.
        AddHandler menu.OnMenuClick, Sub(sender) toMenuProcess.Add(CType(sender, Control).Tag)
        AddHandler menu.OnMenuShowDropDownItemClick, Sub(sender, e) toDropDown.Add(e.Item.Tag)

        Dim clicks As New List(Of KeyValuePair(Of String, Action))
        For Each simpleButton In Buttons(menu)
            ' A fresh local for each button, so every lambda clicks its own button rather than the
            ' last one in the loop.
            Dim b = simpleButton
            clicks.Add(New KeyValuePair(Of String, Action)(b.Name,
                Sub() Call GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(b, {EventArgs.Empty})))
        Next
        ' Items that are linked only into the pmOpen popup are added to the BarManager's items,
        ' and none is added twice.
        Dim items As New List(Of DevExpress.XtraBars.BarItem)(Member(Of DevExpress.XtraBars.BarManager)(menu, "BarManager").Items)
        For Each link As DevExpress.XtraBars.BarItemLink In Member(Of DevExpress.XtraBars.PopupMenu)(menu, "pmOpen").ItemLinks
            If Not items.Contains(link.Item) Then items.Add(link.Item)
        Next
        Dim performClick As MethodInfo = GetType(DevExpress.XtraBars.BarItem).GetMethod("PerformClick", BindingFlags.Instance Or BindingFlags.NonPublic)
        Dim linksField As FieldInfo = GetType(DevExpress.XtraBars.BarItem).GetField("Links", BindingFlags.Instance Or BindingFlags.NonPublic)
        For Each barItem In items.Where(Function(i) i.Tag IsNot Nothing)
            Dim item = barItem
            clicks.Add(New KeyValuePair(Of String, Action)(item.Name,
                Sub() Call performClick.Invoke(item, {CType(linksField.GetValue(item), IList(Of DevExpress.XtraBars.BarItemLink)).FirstOrDefault()})))
        Next
        ' These checks fail early if the collection steps stop finding known buttons and bar
        ' items, which would otherwise leave the dispatch check with less to test.
        Assert.Contains(clicks, Function(c) c.Key = "btnFileSave")
        Assert.Contains(clicks, Function(c) c.Key = "menu_barFileSaveServer")
        ' The ribbon's buttons to the PG work and the plan conversion are among the clicks.
        For Each name In {"btnConvertPlanToGov", "btnConvertPlanToAssG", "btnConvertPlanToAssC", "btnConvertPlanToCou", "btnPgDocBatch", "btnDocCompare",
                          "btnAnalyzer", "btnLawPgAnalyzeInfo", "btnProcessPG", "btnProcessPGAll", "btnSwitchWorksToPG", "btnInfoANC", "btnInfoHistory",
                          "btnInfolink", "btnInfolinkInsert", "btnInfolinkDel"}
            Assert.Contains(clicks, Function(c) c.Key = name)
        Next

        Dim faults As New List(Of String)
        For Each click In clicks
            toMenuProcess.Clear()
            toDropDown.Clear()
            click.Value.Invoke()
            ' A click is expected to raise one of the two events; the menu tag is taken first if
            ' both fire.
            Dim tag As Object = toMenuProcess.Concat(toDropDown).FirstOrDefault()
            If tag Is Nothing Then
                faults.Add(click.Key & ": the click reaches no dispatcher")
            ElseIf TypeOf tag Is LawMenuEventType Then
                Dim command As LawMenuEventType = CType(tag, LawMenuEventType)
                ' The count runs from 0 to 2: a dispatcher counts only if its event fired and its
                ' Select has code for the command. Firing OnMenuClick with a MenuProcess Case
                ' gives 1; both events firing with both Cases present gives 2, which is a fault.
                Dim handlers As Integer = If(toMenuProcess.Count > 0 AndAlso menuCases.Contains(command), 1, 0) +
                                          If(toDropDown.Count > 0 AndAlso dropCases.Contains(command), 1, 0)
                ' Commands listed in NoCode must reach no code; once one gains a Case, the fault
                ' asks for it to be taken off the list.
                If NoCode.Contains(command) Then
                    If handlers <> 0 Then faults.Add(click.Key & ": " & command.ToString() & " now has code; take it off NoCode")
                ElseIf handlers <> 1 Then
                    faults.Add(String.Format("{0}: {1} reaches {2} handlers", click.Key, command, handlers))
                End If
            ElseIf toDropDown.Count = 0 Then
                ' A file path or a special character is inserted by the drop-down dispatch.
                faults.Add(click.Key & ": its " & tag.GetType().Name & " tag misses the drop-down dispatch")
            End If
        Next
        ' Faults are gathered over every click first, so a single run reports each broken entry.
        Assert.Empty(faults)
    End Sub

    <Fact>
    Public Sub ALawDraftShowsTheLawGroupsOfTheRibbon()
        ' The groups are picked by comparing their type with the draft's work type.
        Dim menu As New uMainMenu()
        ' The menu is put on a shown form because a WinForms control reports Visible as False
        ' while any parent is hidden.
        Using form As New Form()
            form.Controls.Add(menu)
            form.Show()
            Dim data As New MenuViewData(menu, New LawEditor.Biz.Structure.View.LawViewMainList With {.LawMainDataType = LawMainDataWorkType.Law}, LawViewType.BODY, LawWorkDetType.ModifiedJoMun, False)
            Dim view As New MenuViewBODY(data) With {.MainDataWorkType = data.MainDataWorkType}
            ' Calls the non-public group-view step directly on a BODY view of a Law draft.
            GetType(MenuViewBase).GetMethod("SetLawWorkGroupView", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(view, Nothing)
            Assert.True(Member(Of Control)(menu, "mnuRevisionProcess").Visible)
            Assert.False(Member(Of Control)(menu, "mnuLawInfo").Visible)
        End Using
    End Sub

    <Fact>
    Public Sub NumberAndSymbolItemsInsertTheCharacterOfTheirCaption()
        ' The drop-down dispatch inserts the name that 018's type list gives the item's Tag.
        Dim menu As New uMainMenu()
        Dim tags As New List(Of Object)
        AddHandler menu.OnMenuShowDropDownItemClick, Sub(sender, e) tags.Add(e.Item.Tag)
        Dim performClick As MethodInfo = GetType(DevExpress.XtraBars.BarItem).GetMethod("PerformClick", BindingFlags.Instance Or BindingFlags.NonPublic)
        Dim names As New List(Of String) From {"btnPmSymbolLeft", "btnPmSymbolRight", "btnPmSymbolBoth", "btnPmDot"}
        ' Adds btnPm1Number through btnPm15Number, for 19 items in all.
        names.AddRange(Enumerable.Range(1, 15).Select(Function(n) "btnPm" & n & "Number"))
        For Each name As String In names
            Dim item As DevExpress.XtraBars.BarItem = Member(Of DevExpress.XtraBars.BarItem)(menu, name)
            tags.Clear()
            performClick.Invoke(item, {Nothing})
            Using hwp As New LawEditor.FrameWork.HwpControl.LEHwpEdit
                ' Single() requires exactly one drop-down event for the click. The tag is turned
                ' into its type name, inserted into a fresh editor and read back as text.
                hwp.UtilHwp.InsertText(UtilLawTypeNameCode.GetLawTypeData(tags.Single(), LawTypeDataUtil.TypeStringType.Name, True))
                ' The inserted text must equal the caption up to its first space.
                Assert.Equal(item.Caption.Split(" "c)(0), hwp.UtilHwp.GetText(False).Trim())
            End Using
        Next
    End Sub

End Class
