Imports LawEditor.Biz.Structure.View

''' <summary>
''' The 입법예고문 of a draft of the stand-in server's 행정규칙 (공공도서관 운영 지침), made by 신규 → PC에서 불러오기 under a
''' 법령구분 and 법령종류, 일부개정, with one word changed, 실행 and 법령안작성 run, as its menu reaches it.
''' </summary>
Public Class AdminRuleNoticeTests
    Implements IDisposable

    Private ReadOnly server As New StandInServer
    Private Const Sentence As String = "제2조 중 " & ChrW(&H201C) & "10시까지" & ChrW(&H201D) & "를 " & ChrW(&H201C) & "11시까지" & ChrW(&H201D) & "로 한다."
    ' The 행정규칙 form (DOC FW_002), not the 자치법규 one ("…주민에게 미리 알려…", "이 기타안에 대하여").
    Private Const AdminRuleForm As String = "국민에게 미리 알려 의견을 듣고자 「행정절차법」 제41조에 따라 다음과 같이 공고합니다."

    Public Sub New()
        ServerDraftTests.PutConfInPlace()
        ServerDraftRunTests.PutTemplatesInPlace()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Dispose()
    End Sub

    Private Shared Function Notice(ByVal topIndex As Integer, ByVal kind As String, Optional ByVal gazette As Boolean = False, Optional ByVal title As String = "공공도서관 운영 지침") As String
        Dim file As String = Path.Combine(Path.GetTempPath(), title & ".txt")
        IO.File.WriteAllText(file, title & vbCrLf & "제1조(목적) 이 지침은 공공도서관의 운영에 필요한 사항을 정함을 목적으로 한다." & vbCrLf &
                             "제2조(개관 시간) 공공도서관은 평일 오전 9시부터 오후 10시까지 개관한다.")
        Dim draft As LawViewMainList
        Using dialog As New frmMakingTypeSelect With {.MainDataWorkType = LawMainDataWorkType.Make_Ad_Optional}
            dialog.Show()
            Dim click = Sub(name As String) GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(dialog.Controls.Find(name, True).Single(), {EventArgs.Empty})
            Dim group = Function(name As String) CType(dialog.Controls.Find(name, True).Single(), DevExpress.XtraEditors.RadioGroup)
            AttachedTableTests.Answering(Sub() click("btn_findLawFile"), AttachedTableTests.OpenFile(file))
            group("RadioGroup1").SelectedIndex = topIndex
            Dim kinds As DevExpress.XtraEditors.RadioGroup = group("RadioGroup2")
            kinds.SelectedIndex = kinds.Properties.Items.Cast(Of DevExpress.XtraEditors.Controls.RadioGroupItem).ToList().FindIndex(Function(i) i.Description = kind)
            group("RadioGroup3").EditValue = LawRevType.PARTREVISION
            click("BtnLwWrite")
            draft = dialog.workspaceDataList
        End Using
        Using main As New ReviewPanelTests.HostMain()
            Dim ribbon As Object = GetType(frmMain).GetProperty("UMainMenu", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(main)
            ribbon.SetRecentFilesList(LawEditorProgramInfo.LawRecentFiles)
            main.Show()
            main.mainBackWorker.LawLoadNew()
            Call New LawFileAnalyzer(main, LawAnalyzerType.NEW_Input_DB_Main_timerMain_Sub, draft, draft.LawViewMainLawDataList, LawViewType.TYPE_EDITOR, LawWorkDetType.NOT_SET).AnalyzerWorkStart()
            main.workspaceEditorTab.ULawMainRevision.LayoutGroupItem(LawWorkDetType.ModifiedJoMun).LeHwpEdit.UtilHwp.ReplaceString("오후 10시", "오후 11시")
            main.MenuProcess(LawMenuEventType.RevisionProProcess)
            AttachedTableTests.Answering(Sub() main.MenuProcess(LawMenuEventType.DocCreateLaw), Function(form) AttachedTableTests.Press(form, "Yes"))
            If gazette Then
                ' As in a program just started: the factory keeps the last document's kind in Shared fields (021 PGDocumentFactory).
                GetType(LawEditor.Util.Com.PGDocumentFactory).GetField("_LawTypeSubDesc", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic).SetValue(Nothing, "")
                main.MenuProcess(LawMenuEventType.DocCreatePg)
                Using form As frmPGN = Application.OpenForms.OfType(Of frmPGN)().Single()
                    Return CType(form.Controls.Find("pg_HwpEdit", True).Single(), LEHwpEdit).UtilHwp.GetText(False)
                End Using
            End If
            main.MenuProcess(LawMenuEventType.DocCreateFw)
            Using form As frmFWN = Application.OpenForms.OfType(Of frmFWN)().Single()
                Return CType(form.Controls.Find("fw_HwpEdit", True).Single(), LEHwpEdit).UtilHwp.GetText(False)
            End Using
        End Using
    End Function

    ''' <summary>행정규칙 → 행정규칙: the 행정규칙 form, with its 개정문.</summary>
    <Fact>
    Public Sub AnAdministrativeRulesNoticeIsTheAdministrativeRuleForm()
        Dim text As String = Notice(2, "행정규칙")
        Assert.Contains(AdminRuleForm, text)
        Assert.Contains("이 규칙안에 대하여", text)
        Assert.Matches("안\s+공공도서관 운영 지침 일부를 다음과 같이 개정한다\.\s+" & Regex.Escape(Sentence), text)
    End Sub

    ''' <summary>행정규칙 → 행정규칙: its 관보게재문 is the 행정규칙 gazette with its title and 개정문, not empty.</summary>
    <Fact>
    Public Sub AnAdministrativeRulesGazetteHoldsItsAmendment()
        Assert.Matches("제\s*호\s+공공도서관 운영 지침 \S+\s+공공도서관 운영 지침 일부를 다음과 같이 개정한다\.\s+" & Regex.Escape(Sentence), Notice(2, "행정규칙", True))
    End Sub

    ''' <summary>행정규칙 → 행정규칙: the 입법예고문 holds the plan's whole 개정문, its new 부칙 too.</summary>
    <Fact>
    Public Sub AnAdministrativeRulesNoticeHoldsItsNewAddendum()
        Assert.Matches(Regex.Escape(Sentence) & "\s+부\s*칙\s+<[^>]*>\s+이 \S+은 \S+부터 시행한다\.", Notice(2, "행정규칙"))
    End Sub

    ''' <summary>시행 → 대통령훈령: the 행정규칙 form, with its 개정문, and no error.</summary>
    <Fact>
    Public Sub APresidentialDirectivesNoticeIsTheAdministrativeRuleForm()
        Dim text As String = Notice(1, "대통령훈령")
        Assert.Contains(AdminRuleForm, text)
        Assert.Matches("안\s+공공도서관 운영 지침 일부를 다음과 같이 개정한다\.\s+" & Regex.Escape(Sentence), text)
    End Sub

    ''' <summary>시행 → 대통령령 titled with "장 관" (a line that holds 장관 only without its blanks): its 입법예고문 holds its
    ''' 개정문 and its 관보게재문 its title, 개정문 and 부칙 (the 법령 group's 령 template), with no error.</summary>
    <Fact>
    Public Sub APresidentialDecreeTitledWithABlankInJangGwanGetsItsNotices()
        Const Title As String = "해변 야영장 관리법"
        Assert.Matches("령안\s+" & Title & " 일부를 다음과 같이 개정한다\.\s+" & Regex.Escape(Sentence), Notice(1, "대통령령", False, Title))
        Assert.Matches("제\s*호\s+" & Title & " 일부개정령\s+" & Title & " 일부를 다음과 같이 개정한다\.\s+" & Regex.Escape(Sentence) & "\s+부\s*칙", Notice(1, "대통령령", True, Title))
    End Sub
End Class
