' Reads the plan document's HWP data to fill in this form's metadata: the law title, revision
' type, law types, the number between "제" and "호", and the responsible department. The title comes
' from the F_법규안명 field if the document has one, and otherwise from the text lines. If no
' department is known after that, three web lookups keyed on the title run in a fixed order. init
' writes into the form controls and the shared gv_ fields. parsePlanDoc repeats the same parsing
' but hands its results back through ByRef parameters. The setMetaData overloads either take
' values directly, or call init only while gv_lawTitle is still Nothing, and then run updateField.
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Structure.View

Partial Public Class frmPG
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' strDeptDesc starts from the caller's cptOfiNm and is "" when the argument or that field is
    ''' Nothing; later steps only search for a department while this stays empty.
    ''' </summary>
    Sub init(ByVal revCoreData_in As RevCoreData)
        Dim strDeptDesc As String = If(IsNothing(revCoreData_in) OrElse IsNothing(revCoreData_in.cptOfiNm), "", revCoreData_in.cptOfiNm.ToString.Trim) '입력된 소관부처명

        '제 안 문
        gv_planHwpData = Me.MainLawData.LawViewLawSubUtil(LawViewType.PresentDB, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.LawANCDoc).HwpData
        ' The editor holds the plan HWP data only for the length of this call and is disposed in
        ' Finally, so it is released on the error path too.
        Dim oLeHwpCtrl As New LEHwpEdit
        gv_allPlanText = ""
        Dim strTitle As String
        Dim arrText As String()
        Try
            ' SetData must come before findText and GetText, which read from the editor. If the
            ' caller's m_doc_name is not found anywhere in the text, revCoreData_in is dropped, so
            ' its values cannot be used as the fallback further down.
            oLeHwpCtrl.UtilHwp.SetData(gv_planHwpData, False)

            '법문서인경우 해당 법문서가 있는지 확인한다.
            If Not revCoreData_in Is Nothing _
                AndAlso Not revCoreData_in.m_doc_name Is Nothing AndAlso revCoreData_in.m_doc_name.Trim.Length > 0 _
                AndAlso Not (oLeHwpCtrl.UtilHwp.findText(revCoreData_in.m_doc_name.Trim, UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.all, "")) Then
                '검색된 결과가 없으면 해당데이터는 없는거다.
                revCoreData_in = Nothing
            End If

            '제안문의 원본텍스트 확인
            strTitle = ""
            ' The text is trimmed and then split with empty entries removed, so arrText has no
            ' blank lines; both the title search and the department scan walk this array.
            gv_allPlanText = oLeHwpCtrl.UtilHwp.GetText(False).Trim
            arrText = gv_allPlanText.Split(SymbolDefined.NEWLINE_SEPERATE_SYMBOL, StringSplitOptions.RemoveEmptyEntries)
            ' The field takes priority. Without it, the title is the first line longer than 5
            ' characters that ends in "안" once any trailing parenthesis is cut off, e.g. "도로법
            ' 일부개정법률안 (제출)" becomes "도로법 일부개정법률안".
            If oLeHwpCtrl.UtilHwp.IsExistField("F_법규안명") Then
                strTitle = UtilString.NTrim(oLeHwpCtrl.UtilHwp.GetFieldText("F_법규안명").Trim, False)
            Else
                For Each strLine As String In arrText
                    '( 사이에 주석박스가 있는경우
                    If strLine.IndexOf("(") > 0 AndAlso strLine.IndexOf(")") > strLine.IndexOf("(") AndAlso strLine.Trim.EndsWith(")") Then
                        ' IndexOf("(") > 0 leaves a line that starts with "(" unchanged; cutting
                        ' needs a ")" after the first "(" and a closing ")" at the end.
                        strLine = strLine.Substring(0, strLine.IndexOf("(")).Trim
                    End If
                    '법문서인 경우 타이틀로 추정되는 첫번째로우
                    If strLine.Trim.Length > 5 AndAlso strLine.Trim.EndsWith("안") Then
                        ' If no line qualifies, strTitle stays "" and no title is parsed below.
                        strTitle = strLine.Trim
                        Exit For
                    End If
                Next
            End If

            '법문서명 선정 문자열 찾기(가장 첫번째 문자열)
            strTitle = strTitle.Replace(ControlChars.NewLine, " ")
            ' Field text can span lines, so newlines become spaces and doubled spaces collapse
            ' before the second parenthesis cut, which covers the field path skipped above.
            strTitle = UtilString.TrimDblSpace(strTitle)
            '( 사이에 주석박스가 있는경우
            If strTitle.IndexOf("(") > 0 AndAlso strTitle.IndexOf(")") > strTitle.IndexOf("(") AndAlso strTitle.Trim.EndsWith(")") Then
                strTitle = strTitle.Substring(0, strTitle.IndexOf("(")).Trim
            End If

            '입력된 법문서가 정보가 없는 경우만 제안문서에서 추론한다.
            If gv_lawTitle Is Nothing Then
                ' Only a missing gv_lawTitle triggers inference; a title already set, e.g. by
                ' setMetaData, is kept. parseRevDocTitle is given gv_revType, gv_lawTypeTop and
                ' gv_lawTypeSub along with the title.
                If strTitle.Trim.Length > 0 Then
                    gv_lawTitle = UtilContents.parseRevDocTitle(strTitle, gv_revType, gv_lawTypeTop, gv_lawTypeSub)
                End If
                For i As Integer = 0 To arrText.Length - 1
                    Dim strLine As String = arrText(i)
                    ' The first line that has " 제" after its start and ends in "호" is used, e.g.
                    ' "대통령령 제12345호": con_strTitle becomes "대통령령" and txt_ancNo becomes "12345"
                    ' (text after the first "제", cut at the last "호").
                    If strLine.Trim.Length > 0 AndAlso strLine.Trim.IndexOf(" 제") > 0 AndAlso strLine.Trim.EndsWith("호") Then
                        Dim con_strTitle As String = strLine.Substring(0, strLine.LastIndexOf(" 제")).Trim
                        Me.txt_ancNo.Text = strLine.Substring(strLine.IndexOf("제") + 1)
                        Me.txt_ancNo.Text = Me.txt_ancNo.Text.Substring(0, Me.txt_ancNo.Text.LastIndexOf("호")).Trim
                        If con_strTitle.Trim.Length > 0 Then
                            ' Only the text before the number goes to parseLawTypeDesc; a line
                            ' that starts with " 제" leaves it empty and is not parsed.
                            UtilContents.parseLawTypeDesc(con_strTitle, gv_lawTypeTop, gv_lawTypeSub, Me.txt_deptDescList.Text)
                        End If
                        Exit For
                    End If
                Next

                ' The caller's core data replaces the parsed values when parsing gave no title, or
                ' gave exactly the caller's document name.
                If Not revCoreData_in Is Nothing AndAlso (gv_lawTitle Is Nothing OrElse gv_lawTitle.Trim.Length = 0 OrElse gv_lawTitle.Trim.Equals(revCoreData_in.m_doc_name.Trim)) Then
                    gv_lawTypeTop = revCoreData_in.m_docm_grp
                    gv_lawTypeSub = revCoreData_in.m_docm_type
                    gv_revType = revCoreData_in.m_rev_type
                    gv_lawTitle = revCoreData_in.m_doc_name
                End If

                ' Only for SINGLE_LAW with no department from the input are the plan lines
                ' scanned; getPlanDeptDesc may still return "".
                If gv_lawTypeSub = LawType.SINGLE_LAW AndAlso strDeptDesc.Trim.Length = 0 Then
                    strDeptDesc = getPlanDeptDesc(arrText)
                End If
            End If

            ' Lookups run in order act_famnm, anc_subm, anc_subm_chg, each with LS_NM set to the
            ' current title. The first one with at least one row wins, only row 0 is read, and
            ' gv_lawTypeTop ends as None, LawOrder or LawRule to match.
            If strDeptDesc.Trim.Length = 0 Then
                Dim oFind As Boolean = False
                Dim oHttp As HttpWebHelper = Nothing
                Dim oDT As DataTable

                oHttp = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.act_famnm, HttpWebHelper.HttpWebServerType.anc_doc)
                gv_lawTypeTop = LawTopType.None
                oHttp.WebParameter.Add("LS_NM", gv_lawTitle)
                oDT = oHttp.HttpWebRequest()
                ' A Nothing table and an empty table both count as not found, so the next lookup
                ' is tried.
                If oDT Is Nothing OrElse oDT.Rows.Count <= 0 Then
                    oFind = False
                Else
                    oFind = True
                End If
                If oFind Then
                    ' The Nothing check does not catch a database null; DBNull.ToString gives "",
                    ' which then becomes the type text or department.
                    If Not oDT.Rows(0)("LS_CLS_NM") Is Nothing Then
                        gv_lawTypeSub = UtilContents.ConvertStrToLawType(oDT.Rows(0)("LS_CLS_NM").ToString, "")
                    End If
                    If Not oDT.Rows(0)("CPT_OFI_NM") Is Nothing Then
                        strDeptDesc = oDT.Rows(0)("CPT_OFI_NM").ToString.Trim
                    End If
                Else
                    ' Each step builds a fresh helper, so Clear runs on the new instance's
                    ' parameter list before LS_NM is added.
                    oHttp = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.anc_subm, HttpWebHelper.HttpWebServerType.anc_doc)
                    oHttp.WebParameter.Clear()
                    oHttp.WebParameter.Add("LS_NM", gv_lawTitle)
                    oDT = oHttp.HttpWebRequest()
                    If oDT Is Nothing OrElse oDT.Rows.Count <= 0 Then
                        oFind = False
                    Else
                        oFind = True
                    End If
                    If oFind Then
                        gv_lawTypeTop = LawTopType.LawOrder
                        If Not oDT.Rows(0)("LS_CLS_NM") Is Nothing Then
                            gv_lawTypeSub = UtilContents.ConvertStrToLawType(oDT.Rows(0)("LS_CLS_NM").ToString, "")
                        End If
                        If Not oDT.Rows(0)("CPT_OFI_NM") Is Nothing Then
                            strDeptDesc = oDT.Rows(0)("CPT_OFI_NM").ToString.Trim
                        End If
                    Else
                        oHttp = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.anc_subm_chg, HttpWebHelper.HttpWebServerType.anc_doc)
                        oHttp.WebParameter.Clear()
                        oHttp.WebParameter.Add("LS_NM", gv_lawTitle)
                        oDT = oHttp.HttpWebRequest()
                        If oDT Is Nothing OrElse oDT.Rows.Count <= 0 Then
                            oFind = False
                        Else
                            oFind = True
                        End If
                        If oFind Then
                            gv_lawTypeTop = LawTopType.LawRule
                            If Not oDT.Rows(0)("LS_CLS_NM") Is Nothing Then
                                gv_lawTypeSub = UtilContents.ConvertStrToLawType(oDT.Rows(0)("LS_CLS_NM").ToString, "")
                            End If
                            If Not oDT.Rows(0)("CPT_OFI_NM") Is Nothing Then
                                strDeptDesc = oDT.Rows(0)("CPT_OFI_NM").ToString.Trim
                            End If
                        Else
                            '제안문서에서 법규구분과 소관부처 확인하기
                            For Each strLine As String In arrText
                                ' Last resort when all three lookups are empty: the text before "
                                ' 제" on the first line ending in "호" is parsed for law type and
                                ' department.
                                If strLine.IndexOf(" 제") > 0 AndAlso strLine.Trim.EndsWith("호") Then
                                    strLine = strLine.Substring(0, strLine.LastIndexOf(" 제")).Trim
                                    UtilContents.parseLawTypeDesc(strLine, gv_lawTypeTop, gv_lawTypeSub, strDeptDesc)
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                End If
            End If

            ' GOV_REG_CONT always sets the department to "국무총리", whatever was found earlier.
            If (gv_lawTypeSub = LawType.GOV_REG_CONT) Then
                strDeptDesc = "국무총리"
            End If

            ' The same value goes to the text box and gv_deptDesc, which the second setMetaData
            ' overload puts into the save path.
            Me.txt_deptDescList.Text = strDeptDesc
            gv_deptDesc = strDeptDesc

            ' With no stored schedule date, today's date is used in the "yyyy. M. d." format, with
            ' no zero padding on month or day.
            Dim ancScheDate As String = MainLawData.LawANCScheduleDate()
            If ancScheDate Is Nothing OrElse ancScheDate.Trim.Length = 0 Then
                ancScheDate = DateTime.Now.ToString("yyyy. M. d.")
            End If
            dt_ancDate.Text = ancScheDate

            '부처목록 collection 만들기'
            frmMain.updateCentralOrgList("", LawTopType.None)
            Me.cb_deptList.Properties.Items.Clear()
            If Not frmMain.gv_centralOrgList Is Nothing AndAlso frmMain.gv_centralOrgList.Count > 0 Then
                Me.cb_deptList.Properties.Items.Add(New ComboBoxData("", "        [ 소속기관 ]", Nothing))
                Dim oOrgId As String
                For Each oOrgId In frmMain.gv_centralOrgList.Keys
                    Me.cb_deptList.Properties.Items.Add(New ComboBoxData(oOrgId, frmMain.gv_centralOrgList.Item(oOrgId), Nothing))
                Next
            End If
            Me.cb_deptList.SelectedIndex = 0  '첫번째 아이템을 선택

        Catch ex As Exception
            ' The error is logged here and passed on to the caller; the Finally block still
            ' disposes the editor.
            UtilLog.DateLog(ex)
            Throw ex
        Finally
            oLeHwpCtrl.Dispose()
        End Try
    End Sub


    '제안문에서 제안기관 추출
    Function getPlanDeptDesc(ByVal allPlanTextList As String()) As String
        '제안문기관대표명 우선순위
        '1. 대통령 + 국무총리     --> 대통령 OOO, 국무총리 OOO     법제처 확인 필요
        '2. OOO + 국무총리       --> OOO장관, 국무총리 OOO
        '3. OOO 외 OOO 명        --> OOO장관, 대통령
        Dim strDeptDesc As String = ""
        ' Lines are scanned up to and including the first one holding "제출연월일" or "제출년월일" once
        ' blanks are removed. Lines with "국무총리" add nothing. Otherwise the text before "소관" or
        ' "장관" (spaces allowed between the two syllables) is taken, with parentheses dropped:
        ' "(기획재정부 소관)" gives "기획재정부".
        For Each oLine As String In allPlanTextList
            Dim oDept As String = ""
            If UtilString.removeBlank(oLine).IndexOf("국무총리") >= 0 Then
                '그냥 지나간다.
            ElseIf UtilString.removeBlank(oLine).IndexOf("소관") >= 0 Then
                '기획재정부장관,
                oDept = oLine.Substring(0, System.Text.RegularExpressions.Regex.Match(oLine, "소\s*관").Index).Replace("(", "").Replace(")", "").Trim
            ElseIf UtilString.removeBlank(oLine).IndexOf("장관") >= 0 Then
                '기획재정부장관,
                oDept = oLine.Substring(0, System.Text.RegularExpressions.Regex.Match(oLine, "장\s*관").Index).Replace("(", "").Replace(")", "").Trim
            End If
            ' Only the part after the first " 및 " or " 겸 " is kept (the +3 skips the separator),
            ' so "행정안전부 및 기획재정부" gives "기획재정부".
            If oDept.IndexOf(" 및 ") > 0 Then
                oDept = oDept.Substring(oDept.IndexOf(" 및 ") + 3).Trim
            ElseIf oDept.IndexOf(" 겸 ") > 0 Then
                oDept = oDept.Substring(oDept.IndexOf(" 겸 ") + 3).Trim
            End If

            If oDept.Trim.Length > 0 Then
                ' Departments from separate lines are joined with commas, e.g. "기획재정부,행정안전부".
                If strDeptDesc.Trim.Length > 0 Then strDeptDesc = strDeptDesc.Trim + ","
                strDeptDesc += oDept
            End If
            If UtilString.removeBlank(oLine).IndexOf("제출연월일") >= 0 Or UtilString.removeBlank(oLine).IndexOf("제출년월일") >= 0 Then
                Exit For
            End If
        Next
        ' The whole result is thrown away if it still holds the "○○" placeholder or "법제처", so the
        ' caller falls back to other sources.
        If strDeptDesc.IndexOf("○○") >= 0 Or strDeptDesc.IndexOf("법제처") >= 0 Then strDeptDesc = ""
        Return strDeptDesc
    End Function

    ''' <summary>
    ''' Parses the plan document like init, but returns the title, law-type text, department and
    ''' revision type through ByRef parameters instead of the gv_ title and type fields; it still
    ''' overwrites gv_planHwpData and gv_allPlanText.
    ''' </summary>
    Sub parsePlanDoc(ByRef lawTitle As String, ByRef ls_cls_nm As String, ByRef deptDesc As String, ByRef rev_type As String)
        Dim oRevType As LawRevType
        Dim oRevTypeTop As LawTopType = LawTopType.None
        Dim oTypeLaw As LawType = LawType.ROOT_TEMPLATE

        '제 안 문
        gv_planHwpData = Me.MainLawData.LawViewLawSubUtil(LawViewType.PresentDB, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.LawANCDoc).HwpData
        Dim oLeHwpCtrl As New LEHwpEdit
        gv_allPlanText = ""
        Dim strTitle As String
        Dim arrText As String()
        Try
            ' The title search here matches init, except that the caller's document name is not
            ' checked against the text.
            oLeHwpCtrl.UtilHwp.SetData(gv_planHwpData, False)

            '제안문의 원본텍스트 확인
            strTitle = ""
            gv_allPlanText = oLeHwpCtrl.UtilHwp.GetText(False).Trim
            arrText = gv_allPlanText.Split(SymbolDefined.NEWLINE_SEPERATE_SYMBOL, StringSplitOptions.RemoveEmptyEntries)
            If oLeHwpCtrl.UtilHwp.IsExistField("F_법규안명") Then
                strTitle = UtilString.NTrim(oLeHwpCtrl.UtilHwp.GetFieldText("F_법규안명").Trim, False)
            Else
                For Each strLine As String In arrText
                    '( 사이에 주석박스가 있는경우
                    If strLine.IndexOf("(") > 0 AndAlso strLine.IndexOf(")") > strLine.IndexOf("(") AndAlso strLine.Trim.EndsWith(")") Then
                        strLine = strLine.Substring(0, strLine.IndexOf("(")).Trim
                    End If
                    '법문서인 경우 타이틀로 추정되는 첫번째로우
                    If strLine.Trim.Length > 5 AndAlso strLine.Trim.EndsWith("안") Then
                        strTitle = strLine.Trim
                        Exit For
                    End If
                Next
            End If

            '법문서명 선정 문자열 찾기(가장 첫번째 문자열)
            strTitle = strTitle.Replace(ControlChars.NewLine, " ")
            strTitle = UtilString.TrimDblSpace(strTitle)
            '( 사이에 주석박스가 있는경우
            If strTitle.IndexOf("(") > 0 AndAlso strTitle.IndexOf(")") > strTitle.IndexOf("(") AndAlso strTitle.Trim.EndsWith(")") Then
                strTitle = strTitle.Substring(0, strTitle.IndexOf("(")).Trim
            End If

            If Not strTitle Is Nothing Then
                If strTitle.Trim.Length > 0 Then
                    ' ls_cls_nm and rev_type are rebuilt from the parsed enums only when a title
                    ' was found; otherwise they keep the caller's values.
                    lawTitle = UtilContents.parseRevDocTitle(strTitle, oRevType, oRevTypeTop, oTypeLaw)
                    ls_cls_nm = UtilContents.getLawSubTypeFullDesc(oTypeLaw, "", Nothing)
                    rev_type = UtilContents.getRevTypeStr(oRevType)
                End If

                '소관부처 찾기  
                If oTypeLaw = LawType.SINGLE_LAW Then
                    deptDesc = getPlanDeptDesc(arrText)
                End If
            End If

            ' deptDesc is the caller's value unless the scan above filled it. The same three-step
            ' lookup as in init follows, but ls_cls_nm gets the server text as-is, and there is no
            ' final parse of the plan text when all three lookups are empty.
            If deptDesc.Trim.Length = 0 Then
                Dim oFind As Boolean = False
                Dim oHttp As HttpWebHelper = Nothing
                Dim oDT As DataTable

                oHttp = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.act_famnm, HttpWebHelper.HttpWebServerType.anc_doc)
                oRevTypeTop = LawTopType.None
                oHttp.WebParameter.Add("LS_NM", lawTitle)
                oDT = oHttp.HttpWebRequest()
                If oDT Is Nothing OrElse oDT.Rows.Count <= 0 Then
                    oFind = False
                Else
                    oFind = True
                End If
                If oFind Then
                    If Not oDT.Rows(0)("LS_CLS_NM") Is Nothing Then
                        ls_cls_nm = oDT.Rows(0)("LS_CLS_NM").ToString
                    End If
                    If Not oDT.Rows(0)("CPT_OFI_NM") Is Nothing Then
                        deptDesc = oDT.Rows(0)("CPT_OFI_NM").ToString.Trim
                    End If
                Else
                    oHttp = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.anc_subm, HttpWebHelper.HttpWebServerType.anc_doc)
                    oHttp.WebParameter.Clear()
                    oHttp.WebParameter.Add("LS_NM", lawTitle)
                    oDT = oHttp.HttpWebRequest()
                    If oDT Is Nothing OrElse oDT.Rows.Count <= 0 Then
                        oFind = False
                    Else
                        oFind = True
                    End If
                    If oFind Then
                        oRevTypeTop = LawTopType.LawOrder
                        If Not oDT.Rows(0)("LS_CLS_NM") Is Nothing Then
                            ls_cls_nm = CStr(oDT.Rows(0)("LS_CLS_NM"))
                        End If
                        If Not oDT.Rows(0)("CPT_OFI_NM") Is Nothing Then
                            deptDesc = oDT.Rows(0)("CPT_OFI_NM").ToString.Trim
                        End If
                    Else
                        oHttp = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.anc_subm_chg, HttpWebHelper.HttpWebServerType.anc_doc)
                        oHttp.WebParameter.Clear()
                        oHttp.WebParameter.Add("LS_NM", lawTitle)
                        oDT = oHttp.HttpWebRequest()
                        If oDT Is Nothing OrElse oDT.Rows.Count <= 0 Then
                            oFind = False
                        Else
                            oFind = True
                        End If
                        If oFind Then
                            oRevTypeTop = LawTopType.LawRule
                            If Not oDT.Rows(0)("LS_CLS_NM") Is Nothing Then
                                ls_cls_nm = CStr(oDT.Rows(0)("LS_CLS_NM"))
                            End If
                            If Not oDT.Rows(0)("CPT_OFI_NM") Is Nothing Then
                                deptDesc = oDT.Rows(0)("CPT_OFI_NM").ToString.Trim
                            End If
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            UtilLog.DateLog(ex)
            Throw ex
        Finally
            oLeHwpCtrl.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Sets the metadata from values passed in directly; each Nothing argument leaves the matching
    ''' field or control unchanged.
    ''' </summary>
    Sub setMetaData(ByVal GZT_SEQ As String, _
                    ByVal LS_NM As String, _
                    ByVal REV_TYPE As String, _
                    ByVal LS_CLS_NM As String, _
                    ByVal ANC_NO As String, _
                    ByVal ANC_YD As String, _
                    ByVal CPT_OFI_ORG_NM As String)
        Try
            '20131026>대구변환법>가이드 오류로 인하여 추가
            If Not LS_NM Is Nothing Then
                ' A title containing "일部개정" that ends in "안" loses that last character, e.g. "도로법
                ' 일부개정법률안" becomes "도로법 일부개정법률".
                LS_NM = LS_NM.Trim
                If LS_NM.IndexOf("일부개정") >= 0 And LS_NM.EndsWith("안") Then
                    LS_NM = LS_NM.Substring(0, LS_NM.Length - 1)
                End If
            End If
            '20131026<대구변환법<가이드 오류로 인하여 추가

            gv_GZT_SEQ = GZT_SEQ
            If Not LS_NM Is Nothing Then gv_lawTitle = LS_NM
            If Not ANC_NO Is Nothing Then txt_ancNo.Text = ANC_NO
            ' ANC_YD is parsed by toDateFormat and shown in the same "yyyy. M. d." format that
            ' init uses.
            If Not ANC_YD Is Nothing Then dt_ancDate.Text = UtilString.toDateFormat(ANC_YD).ToString("yyyy. M. d.")
            ' The plan HWP data is reloaded so the SINGLE_LAW department scan below reads the
            ' current document.
            gv_planHwpData = Me.MainLawData.LawViewLawSubUtil(LawViewType.PresentDB, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.LawANCDoc).HwpData
            If Not LS_CLS_NM Is Nothing Then gv_lawTypeSub = UtilContents.ConvertStrToLawType(LS_CLS_NM, "")

            If Not REV_TYPE Is Nothing Then gv_revType = UtilContents.getLawRevType(REV_TYPE)

            '단일법인경우 제안문에서 소관기관을 찾을 수 있는지 확인한다.
            If gv_lawTypeSub = LawType.SINGLE_LAW Then
                Dim allPlanText As String() = UtilHwpCtrl.getHwpText(gv_planHwpData).Split(SymbolDefined.NEWLINE_SEPERATE_SYMBOL, StringSplitOptions.RemoveEmptyEntries)
                Dim strFind As String = getPlanDeptDesc(allPlanText)
                If Not strFind Is Nothing AndAlso strFind.Trim.Length > 0 Then CPT_OFI_ORG_NM = strFind
            End If
            If Not CPT_OFI_ORG_NM Is Nothing Then txt_deptDescList.Text = CPT_OFI_ORG_NM

            ' gv_lawTypeTop is reset to None here in every case, and the department combo is
            ' rebuilt the same way as in init.
            gv_lawTypeTop = LawTopType.None
            frmMain.updateCentralOrgList("", LawTopType.None)
            Me.cb_deptList.Properties.Items.Clear()
            If Not frmMain.gv_centralOrgList Is Nothing AndAlso frmMain.gv_centralOrgList.Count > 0 Then
                Me.cb_deptList.Properties.Items.Add(New ComboBoxData("", "        [ 소속기관 ]", Nothing))
                Dim oOrgId As String
                For Each oOrgId In frmMain.gv_centralOrgList.Keys
                    Me.cb_deptList.Properties.Items.Add(New ComboBoxData(oOrgId, frmMain.gv_centralOrgList.Item(oOrgId), Nothing))
                Next
            End If
            Me.cb_deptList.SelectedIndex = 0  '첫번째 아이템을 선택
            ' updateField runs only after every field above is set, and the lc_saveServer layout
            ' item is then shown.
            updateField()
            Me.lc_saveServer.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' dtANC is stored as the schedule date before init, so init's date step picks it up. init runs
    ''' only while gv_lawTitle is Nothing, but gv_revCoreData is replaced on every call.
    ''' </summary>
    Sub setMetaData(ByVal revCoreData_in As RevCoreData, Optional ByVal strSavaPath As String = "", Optional ByVal dtANC As String = "")
        Try
            If Not MainLawData Is Nothing AndAlso dtANC.Length > 0 Then MainLawData.LawANCScheduleDate = dtANC
            If gv_lawTitle Is Nothing Then init(revCoreData_in)
            gv_revCoreData = revCoreData_in

            updateField()

            If strSavaPath.Length > 0 Then
                ' strSavaPath is used as a format string with gv_deptDesc as {0}, e.g.
                ' "{0}_plan.hwp" with "기획재정부" saves as "기획재정부_plan.hwp".
                saveHwp(String.Format(strSavaPath, gv_deptDesc))
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
