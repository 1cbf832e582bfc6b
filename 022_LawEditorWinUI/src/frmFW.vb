' Builds a legislative notice document (입법예고문) in the form's embedded document editor and lets the
' user save or print it. setMetaData first loads the reason page of the main law data into a
' temporary editor. From that page, or from the supplied RevCoreData, it works out the title, law
' type, revision type and agency, and for local law it also looks up a law name through a web
' request. It then opens one of three read-only templates and fills its placeholders and named
' fields. The save button and the closing handler both offer a .hwpx save dialog seeded with
' saveFileName, which only setMetaData fills.
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.Resource
Imports LawEditor.Biz.Structure


Public Class frmFW

    Public txtLawContent As String
    ''' <summary>
    ''' Default file name base for both save paths. It is built in setMetaData; before that call the
    ''' dialog proposes just ".hwpx".
    ''' </summary>
    Public saveFileName As String
    ''' <summary>
    ''' The title is taken from RevCoreData.m_doc_name and may be replaced by a title parsed from
    ''' the reason page text. It feeds the file name, the law-name placeholders and the revision
    ''' plan.
    ''' </summary>
    Private gv_lawTitle As String = Nothing
    Private gv_allPlanText As String = ""
    ''' <summary>
    ''' Starts as the enum's zero value. It decides which of the three templates is opened and which
    ''' type word getTypeStr returns.
    ''' </summary>
    Private gv_lawTypeTop As LawTopType = Nothing
    Private gv_lawTypeSub As LawType = Nothing
    ''' <summary>
    ''' Stays Revised_All unless RevCoreData supplies another revision type.
    ''' </summary>
    Private gv_revType As LawRevType = LawRevType.Revised_All
    Private gv_lawTypeSubDesc As String = ""
    ''' <summary>
    ''' Is overwritten with the user's agency name whenever metadata has to be parsed from the
    ''' document text.
    ''' </summary>
    Private gv_lawTypeEtcDesc As String = ""
    ''' <summary>
    ''' Filled only for LOCAL_LAW from the LS_NM column of the web lookup. Otherwise it stays empty,
    ''' and the *^입법예고법령명^* placeholder is replaced with nothing.
    ''' </summary>
    Private gv_lawOrdRepNm As String = ""
    ''' <summary>
    ''' Source of the reason page document data read in setMetaData and of LawName written into the
    ''' saved file's summary info. Both are dereferenced without a null check.
    ''' </summary>
    Private Property gv_MainLawData As LawEditor.Biz.Structure.View.LawViewMainLawData

    ''' <summary>
    ''' MainLawData is optional here, but setMetaData and the save button both need it to be set.
    ''' </summary>
    Public Sub New(Optional ByVal MainLawData As LawEditor.Biz.Structure.View.LawViewMainLawData = Nothing)
        InitializeComponent()
        gv_MainLawData = MainLawData
    End Sub

    ''' <summary>
    ''' Runs on every close, including after an explicit save. It never sets e.Cancel, so closing
    ''' goes ahead whatever the user answers. Unlike the save button, it does not write summary
    ''' info.
    ''' </summary>
    Private Sub frmFW_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' 종료시 메세지 음.
        Dim v_result As Integer = MessageHelper.openMessageYesNo("입법예고문을 저장하시겠습니까?", "입법예고문")
        If (v_result = vbYes) Then
            Me.SaveFileDialog1.Title = "입법예고문 저장"
            Me.SaveFileDialog1.FileName = Me.saveFileName + ".hwpx"
            Me.SaveFileDialog1.Filter = UtilUI.FilterString(LawEditor.FrameWork.Com.UtilUI.FilterType.HWPX)
            If Me.SaveFileDialog1.ShowDialog() = DialogResult.OK AndAlso SaveFileDialog1.FileName <> "" Then
                Me.fw_HwpEdit.UtilHwp.SaveAs(SaveFileDialog1.FileName)
            End If
        End If
    End Sub

    Private Sub frmFW_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Must run after construction and before saving. Every step sits in one Try block, so a
    ''' failure part-way leaves the template partly filled and is only logged.
    ''' </summary>
    Public Sub setMetaData(ByVal revCoreData_in As RevCoreData)
        '메타데이터 설정
        Dim v_pgReasonLoc As Integer = 10
        Dim tmplawContent As String
        ' Temporary editor used only to read and search the reason page. Using disposes it when
        ' setMetaData ends.
        Using revHwp As New FrameWork.HwpControl.LEHwpEdit
            Try
                ' tmplawContent keeps the raw reason page data. Later getContentsData calls
                ' extract the notice's body text from it.
                tmplawContent = Me.gv_MainLawData.LawViewLawSubUtil(LawViewType.NORMAL, Nothing).GetLawData("").LawViewHwpData(LawEditor.FrameWork.Com.LawWorkDetType.PAGE_REASON).HwpData
                revHwp.SetData(tmplawContent, False)

                ' RevCoreData, when given, seeds all type, title and description fields before any
                ' text-based parsing.
                If Not revCoreData_in Is Nothing Then
                    gv_lawTypeTop = revCoreData_in.m_docm_grp
                    gv_lawTypeSub = revCoreData_in.m_docm_type
                    gv_revType = revCoreData_in.m_rev_type
                    gv_lawTitle = revCoreData_in.m_doc_name
                    gv_lawTypeSubDesc = revCoreData_in.m_docm_subn
                    gv_lawTypeEtcDesc = revCoreData_in.m_docm_etcn

                    If gv_lawTypeTop = LawTopType.LOCAL_LAW Then
                        Dim v_webHelper As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.CORE_6_LOADER_LAW_FILE_BY_PARAM, HttpWebHelper.HttpWebServerType.MAIN)
                        v_webHelper.WebParameter.Add("LS_ID", revCoreData_in.LawId)
                        Dim v_sqlRslt As DataTable = v_webHelper.HttpWebRequest()
                        ' An empty or missing result leaves gv_lawOrdRepNm as an empty string.
                        ' When there are several rows, only the first is used.
                        If Not v_sqlRslt Is Nothing AndAlso v_sqlRslt.Rows.Count > 0 Then
                            Dim v_revDataRow As DataRow = v_sqlRslt.Rows(0)
                            gv_lawOrdRepNm = CType(v_revDataRow("LS_NM"), String)
                        End If
                    End If
                End If

                ' A non-blank document name must actually occur in the reason page. If it does
                ' not, revCoreData_in is cleared so the metadata is re-derived from the page text
                ' below. Fields already copied from it stay in place unless that parsing
                ' overwrites them.
                If Not (revCoreData_in Is Nothing OrElse revCoreData_in.m_doc_name Is Nothing) AndAlso revCoreData_in.m_doc_name.Trim.Length > 0 Then
                    '만약 문서의 시작 중간에 법규안명이 포함되어 있으면 '별표'로 설정된다
                    ' 따라서 문서의 끝에서부터 찾는다
                    If Not revHwp.UtilHwp.findText(revCoreData_in.m_doc_name.Trim, UtilHwpCtrl.SEARCH_DIRECTION.BACKWARD, UtilHwpCtrl.SEARCH_SCOPE.DOCUMENT, "") Then
                        revCoreData_in = Nothing
                    End If
                End If
                ' Text-based fallback. It runs when no RevCoreData was given or its name was not
                ' found in the page.
                If (revCoreData_in Is Nothing) Then
                    Dim str_docname As String = ""
                    gv_allPlanText = revHwp.UtilHwp.GetText(False).Trim

                    '훈령같은 경우 정보표시줄에 법규안명을 기입한다 - 2012.06.25
                    Dim v_alllines As String() = gv_allPlanText.Split(SymbolDefined.NEWLINE_SEPERATE_SYMBOL, StringSplitOptions.RemoveEmptyEntries)
                    ' A named title field in the page takes priority over scanning the lines.
                    If revHwp.UtilHwp.IsExistField("F_법규안명") Then
                        str_docname = UtilString.NTrim(revHwp.UtilHwp.GetFieldText("F_법규안명").Trim, False)
                    Else
                        For Each eachLine As String In v_alllines
                            ' A trailing parenthetical is cut off when "(" is not the first
                            ' character. For example, "가나다 조례 개정안 (2차)" becomes "가나다 조례 개정안", and
                            ' that line then qualifies as a title.
                            If eachLine.IndexOf("(") > 0 AndAlso eachLine.IndexOf(")") > eachLine.IndexOf("(") AndAlso eachLine.Trim.EndsWith(")") Then
                                eachLine = eachLine.Substring(0, eachLine.IndexOf("(")).Trim
                            End If
                            ' The first line longer than five characters that ends with 안 is taken
                            ' as the title. If no line qualifies, str_docname stays empty.
                            If eachLine.Trim.Length > 5 AndAlso eachLine.Trim.EndsWith("안") Then
                                str_docname = eachLine.Trim
                                Exit For
                            End If
                        Next
                    End If
                    ' If nothing was found, gv_lawTitle keeps its earlier value, which may still
                    ' be Nothing.
                    If str_docname.Trim.Length > 0 Then
                        Me.gv_lawTitle = UtilContents.parseRevDocTitle(str_docname, Me.gv_revType, Me.gv_lawTypeTop, Me.gv_lawTypeSub)
                    End If

                    '기관명..
                    Me.gv_lawTypeEtcDesc = LawEditorProgramInfo.LawUserInfo.EfThirdApparatus


                    '법규구분..
                    For i As Integer = 0 To v_alllines.Length - 1
                        Dim eachLgT As String = v_alllines(i)
                        If eachLgT.Trim.Length > 0 AndAlso eachLgT.Trim.IndexOf(" 제") > 0 AndAlso eachLgT.Trim.EndsWith("호") Then
                            Dim lgTT As String = eachLgT.Substring(0, eachLgT.LastIndexOf(" 제")).Trim
                            If lgTT.Trim.Length > 0 Then
                                UtilContents.parseLawTypeDesc(lgTT, Me.gv_lawTypeTop, Me.gv_lawTypeSub, "")
                            End If
                            Exit For
                        End If
                    Next
                End If
                ' National_Law and AutonomyLaw each get their own template. Every other top type
                ' uses the third template and the larger reason position.
                If Me.gv_lawTypeTop = LawTopType.National_Law Then
                    Me.fw_HwpEdit.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.FW_001), UtilHwpCtrl.OpenModeType.Open_Read_Only, False)
                ElseIf Me.gv_lawTypeTop = LawTopType.AutonomyLaw Then
                    Me.fw_HwpEdit.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.FW_002), UtilHwpCtrl.OpenModeType.Open_Read_Only, False)
                Else
                    Me.fw_HwpEdit.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder, RFiles.FW_003), UtilHwpCtrl.OpenModeType.Open_Read_Only, False)
                    v_pgReasonLoc = 14
                End If
                Me.fw_HwpEdit.UtilHwp.SetToolBar(UtilHwpCtrl.ToolBarType.NORMAL)
                ' Pattern: 입법예고문(title revision-word type-word안_yyyyMMdd). Line breaks are removed
                ' from the title. With LOCAL_LAW and LOCAL_Ordinrance the type word is 조례, so the
                ' name ends in "…조례안_yyyyMMdd)".
                Me.saveFileName = "입법예고문(" & Replace(gv_lawTitle, ControlChars.CrLf, "") & " " & UtilContents.getRevTypeStr(gv_revType) + getTypeStr(gv_lawTypeTop, gv_lawTypeSub) + "안_" + Format(Now(), "yyyyMMdd") + ")"
                Me.fw_HwpEdit.UtilHwp.FieldInsertText("F_법령명", Replace(gv_lawTitle, ControlChars.CrLf, ""))

                '입법예고문 이유기술 부분..
                '제개정이유에서 입법예고문에 적용할 자료를 떼옮김..'20120724

                Dim v_revPlan As HwpRevisedLawPlan = New HwpRevisedLawPlan(LawContentPlanType.NORMAL, Me.gv_lawTitle, Me.gv_lawTypeTop, Me.gv_lawTypeSub, Me.gv_lawTypeSubDesc, Me.gv_revType, Me.gv_lawTypeEtcDesc)
                ' Snapshot of the template text taken before any replacement. The checks below use
                ' it to decide which body placeholders this template contains.
                Dim alltext As String = Me.fw_HwpEdit.UtilHwp.GetText(False)

                Me.fw_HwpEdit.UtilHwp.replaceAllLoop("*^F_법규안명^*", UtilContents.getRevDocTitle(Me.gv_lawTitle, gv_lawTypeTop, gv_lawTypeSub, gv_lawTypeEtcDesc, Me.gv_revType, True))
                Me.fw_HwpEdit.UtilHwp.replaceAllText("*^기관명^*", LawEditorProgramInfo.LawUserInfo.EfThirdApparatus, True)

                If alltext.Contains("*^이유내용^*") Then
                    ' The backward search moves the editor's cursor onto the placeholder.
                    ' InsertData then writes the generated content at that position.
                    Me.fw_HwpEdit.UtilHwp.findText("*^이유내용^*", UtilHwpCtrl.SEARCH_DIRECTION.BACKWARD, UtilHwpCtrl.SEARCH_SCOPE.DOCUMENT, "")
                    Me.fw_HwpEdit.UtilHwp.InsertData(v_revPlan.getContentsData(tmplawContent, RevionPlanContextType.주요내용, v_pgReasonLoc, False, False))
                End If
                If alltext.Contains("*^주요내용^*") Then
                    Me.fw_HwpEdit.UtilHwp.findText("*^주요내용^*", UtilHwpCtrl.SEARCH_DIRECTION.BACKWARD, UtilHwpCtrl.SEARCH_SCOPE.DOCUMENT, "")
                    Me.fw_HwpEdit.UtilHwp.InsertData(v_revPlan.getContentsData(tmplawContent, RevionPlanContextType.개정문, v_pgReasonLoc, False, False))
                End If

                Me.fw_HwpEdit.UtilHwp.replaceAllText("*^입법예고법령명^*", gv_lawOrdRepNm, True)
                Me.fw_HwpEdit.UtilHwp.replaceAllText("*^법령명^*", Replace(gv_lawTitle, ControlChars.CrLf, ""), True)

                '문서에 공고일자 기입함..
                Me.fw_HwpEdit.UtilHwp.replaceAllText("*^공고일자^*", Format(DateAdd("d", 7, Now()), "yyyy년 M월 d일"), True)

                Me.fw_HwpEdit.UtilHwp.replaceAllText("*^기관장호칭^*", LawEditorProgramInfo.LawUserInfo.EfThirdSpot, True)

                Me.fw_HwpEdit.UtilHwp.replaceAllText("*^공고연도^*", Format(Now(), "yyyy"), True)
                ' The notice number is always left blank here.
                Me.fw_HwpEdit.UtilHwp.replaceAllText("*^공고번호^*", "", True)
                Me.fw_HwpEdit.UtilHwp.replaceAllText("*^제개정구분^*", UtilContents.getRevTypeStr(Me.gv_revType), True)

                Me.fw_HwpEdit.UtilHwp.replaceAllText("*^법령구분^*", getTypeStr(Me.gv_lawTypeTop, Me.gv_lawTypeSub), True)

                Me.fw_HwpEdit.UtilHwp.replaceAllText("*^이유구분^*", GetFwPgReasonGb(Me.gv_revType), True)

                Me.fw_HwpEdit.UtilHwp.replaceAllText("*^기관장호칭^*", LawEditorProgramInfo.LawUserInfo.EfThirdSpot, True)
                Me.fw_HwpEdit.UtilHwp.replaceAllText("*^입안부서^*", LawEditorProgramInfo.LawUserInfo.AgendaDept, True)
                Me.fw_HwpEdit.UtilHwp.replaceAllText("*^마감일자^*", Format(DateAdd("d", 47, Now()), "yyyy년 M월 d일"), True)

                Me.fw_HwpEdit.UtilHwp.replaceAllText("*^주소^*", LawEditorProgramInfo.LawUserInfo.OfficeAddress, True)
                Me.fw_HwpEdit.UtilHwp.replaceAllText("*^전화번호^*", UtilString.getPhoneNoDiplay(LawEditorProgramInfo.LawUserInfo.Phone), True)
                Me.fw_HwpEdit.UtilHwp.replaceAllText("*^팩스^*", UtilString.getPhoneNoDiplay(LawEditorProgramInfo.LawUserInfo.FaxNumber), True)
                Me.fw_HwpEdit.UtilHwp.replaceAllText("*^부처명^*", LawEditorProgramInfo.LawUserInfo.SelfOrgName, True)
                Me.fw_HwpEdit.UtilHwp.replaceAllText("*^전자우편^*", LawEditorProgramInfo.LawUserInfo.Email, True)
                Me.fw_HwpEdit.UtilHwp.replaceAllText("*^홈페이지^*", LawEditorProgramInfo.LawUserInfo.OfficeHomePage, True)

                ' These placeholders take a name followed by a Korean particle picked by
                ' getPostPosition from APPEND_JOSA_TRANS_PAIR. Department names use argument 4 and
                ' the law title uses 0.
                Me.fw_HwpEdit.UtilHwp.replaceAllText("*^부처명#으로^*", UtilString.getPostPosition(LawEditorProgramInfo.LawUserInfo.SelfOrgName, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 4, False), True)
                Me.fw_HwpEdit.UtilHwp.replaceAllText("*^입안부서#로^*", UtilString.getPostPosition(LawEditorProgramInfo.LawUserInfo.AgendaDept, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 4, False), True)
                Me.fw_HwpEdit.UtilHwp.replaceAllText("*^법령명#를^*", UtilString.getPostPosition(Me.gv_lawTitle, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 0, False), True)

                ' The same values are also written into named fields, so the document is filled
                ' whether it uses *^…^* text placeholders, F_ fields, or both.
                Me.fw_HwpEdit.UtilHwp.FieldInsertText("F_기관명", LawEditorProgramInfo.LawUserInfo.EfThirdApparatus)
                Me.fw_HwpEdit.UtilHwp.FieldInsertText("F_입안부서", LawEditorProgramInfo.LawUserInfo.AgendaDept)
                Me.fw_HwpEdit.UtilHwp.FieldInsertText("F_공고번호", "")
                Me.fw_HwpEdit.UtilHwp.FieldInsertText("F_제개정구분", UtilContents.getRevTypeStr(Me.gv_revType))
                Me.fw_HwpEdit.UtilHwp.FieldInsertText("F_공고일자", Format(DateAdd("d", 7, Now()), "yyyy년 M월 d일"))
                Me.fw_HwpEdit.UtilHwp.FieldInsertText("F_마감일자", Format(DateAdd("d", 47, Now()), "yyyy년 M월 d일"))
                Me.fw_HwpEdit.UtilHwp.FieldInsertText("F_공고연도", Format(Now(), "yyyy"))
                Me.fw_HwpEdit.UtilHwp.FieldInsertText("F_기관장호칭", LawEditorProgramInfo.LawUserInfo.EfThirdSpot)

                Me.fw_HwpEdit.UtilHwp.FieldInsertText("F_마감일자", Format(DateAdd("d", 47, Now()), "yyyy년 M월 d일"))
                Me.fw_HwpEdit.UtilHwp.FieldInsertText("F_주소", LawEditorProgramInfo.LawUserInfo.OfficeAddress)
                Me.fw_HwpEdit.UtilHwp.FieldInsertText("F_전자우편", LawEditorProgramInfo.LawUserInfo.Email)
                Me.fw_HwpEdit.UtilHwp.FieldInsertText("F_법령구분", getTypeStr(Me.gv_lawTypeTop, Me.gv_lawTypeSub))
                Me.fw_HwpEdit.UtilHwp.FieldInsertText("F_이유구분", GetFwPgReasonGb(Me.gv_revType))
                Me.fw_HwpEdit.UtilHwp.FieldInsertText("F_전화번호", UtilString.getPhoneNoDiplay(LawEditorProgramInfo.LawUserInfo.Phone))
                Me.fw_HwpEdit.UtilHwp.FieldInsertText("F_팩스", UtilString.getPhoneNoDiplay(LawEditorProgramInfo.LawUserInfo.FaxNumber))
                Me.fw_HwpEdit.UtilHwp.FieldInsertText("F_부처명", LawEditorProgramInfo.LawUserInfo.SelfOrgName)
                ' Only the national template's homepage field is filled. For other types the
                ' F_홈페이지 field is left untouched.
                If Me.gv_lawTypeTop = LawTopType.National_Law Then
                    Me.fw_HwpEdit.UtilHwp.FieldInsertText("F_홈페이지", LawEditorProgramInfo.LawUserInfo.OfficeHomePage)
                End If
            Catch ex As Exception
                ' Any failure, including a null gv_MainLawData or a failed template open, is
                ' logged and swallowed. The user is not told.
                UtilLog.DateLog(ex)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Maps the top and sub law type to the word used in file names and notices. For example,
    ''' AutonomyLaw with Law_Enforcement gives 령, while AutonomyLaw with any other sub type gives
    ''' 규칙. Every National_Law sub type other than Constitution and Act gives 령.
    ''' </summary>
    Private Function getTypeStr(ByVal lawTopType As LawTopType, ByVal lawSubType As LawType) As String
        Dim ret As String = ""
        Select Case lawTopType
            Case Is = LawTopType.LOCAL_LAW
                Select Case lawSubType
                    Case Is = LawType.LOCAL_Ordinrance
                        ret = "조례"
                    Case LawType.LOCAL_Rule
                        ret = "규칙"
                    Case LawType.Law_Enforcement
                        ret = "령"
                    Case Else
                        ret = "법규"
                End Select
            Case Is = LawTopType.AutonomyLaw
                Select Case lawSubType
                    Case Is = LawType.Law_Enforcement
                        ret = "령"
                    Case Else
                        ret = "규칙"
                End Select

            Case Is = LawTopType.National_Law
                Select Case lawSubType
                    Case Is = LawType.Constitution
                        ret = "헌법"
                    Case Is = LawType.Act
                        ret = "법률"
                    Case Is = LawType.Presidential_Decree, LawType.Executive_Order, LawType.Decree_From_Governor, LawType.Enforcement_Rules, LawType.Ministerial
                        ret = "령"
                    Case Else
                        ret = "령"
                End Select
            Case Else
                '예를 들어 Non_Law 임 
                ret = "규칙"
        End Select
        Return ret
    End Function

    ''' <summary>
    ''' Returns the reason heading word: 개정 for revisions, 제정 for new or enacted laws, 폐지 for
    ''' repeal. Any other revision type returns a single space.
    ''' </summary>
    Public Function GetFwPgReasonGb(ByVal RevType As LawEditor.FrameWork.Com.LawRevType) As String
        Dim Temp_PgReason As String = " "
        Select Case RevType
            Case Is = LawRevType.Revised_All, LawRevType.Revised_Partial
                Temp_PgReason = "개정"
            Case Is = LawRevType.New_Act, LawRevType.Legislation
                Temp_PgReason = "제정"
            Case Is = LawRevType.Repeal_Act
                Temp_PgReason = "폐지"
        End Select
        Return Temp_PgReason
    End Function

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Unlike the closing handler, this path also writes summary info before saving. It reads
    ''' gv_MainLawData.LawName, so the form must have been built with main law data.
    ''' </summary>
    Private Sub btn_fileSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_fileSave.Click
        Dim v_result As Integer = MessageHelper.openMessageYesNo("입법예고문을 저장하시겠습니까?", "입법예고문")
        If (v_result = vbYes) Then
            Me.SaveFileDialog1.Title = "입법예고문 저장"
            Me.SaveFileDialog1.FileName = Me.saveFileName + ".hwpx"
            Me.SaveFileDialog1.Filter = UtilUI.FilterString(LawEditor.FrameWork.Com.UtilUI.FilterType.HWPX)
            If Me.SaveFileDialog1.ShowDialog() = DialogResult.OK AndAlso SaveFileDialog1.FileName <> "" Then
                '문서요약정보 입력 
                Me.fw_HwpEdit.UtilHwp.SetSummaryInfo("입법예고문", Me.gv_MainLawData.LawName, LawEditorProgramInfo.LawUserInfo)
                Me.fw_HwpEdit.UtilHwp.SaveAs(SaveFileDialog1.FileName)

            End If
        End If
    End Sub
    ''' <summary>
    ''' Prints whatever the embedded editor currently shows, filled or not.
    ''' </summary>
    Private Sub btn_print_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_print.Click
        Me.fw_HwpEdit.UtilHwp.print()
    End Sub


End Class
