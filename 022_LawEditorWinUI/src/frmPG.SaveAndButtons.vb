' Fills and saves an HWP gazette-publication document held in pg_HwpEdit. updateMinisterDeptInfo
' starts at the field F_국무위원장관 and writes one signature block per department: the title lines, the
' person's name in the next cell and, for departments resolved to a parent ministry, a "(… 소관)"
' note row. It gets titles and names from web-service lookups. getAncInfo reads the announcement
' number and date back out of the document text, and both the local and the server save use those
' values. gv_allText_last is the document text as of the last save, and the closing handler
' compares against it to decide whether to ask before closing.
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Diff
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Structure.View
Imports System.IO
Imports DevExpress.XtraEditors
Imports LawEditor.FrameWork.Resource
Imports System.Web


Partial Public Class frmPG
   Inherits DevExpress.XtraEditors.XtraForm


   ''' <summary>
   ''' Sends ORG_NM to the GET_MINISTER_TITLE_NAME service and copies ORG_TITLE and ORG_REP_NM from
   ''' the first returned row. With no table or no rows, title and name keep whatever the caller
   ''' passed in; updateMinisterDeptInfo passes empty strings.
   ''' </summary>
   Private Sub getRepTilteNName(ByVal org_nm As String, ByRef title As String, ByRef name As String)
      Dim webHelper As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.GET_MINISTER_TITLE_NAME, HttpWebHelper.HttpWebServerType.DOTNET_SERVER)
      webHelper.WebParameter.Add("ORG_NM", org_nm)
      Dim resultDataTable As DataTable = webHelper.HttpWebRequest()

      If Not resultDataTable Is Nothing AndAlso Not resultDataTable.Rows Is Nothing AndAlso resultDataTable.Rows.Count > 0 Then
         title = resultDataTable.Rows(0).Item("ORG_TITLE")
         name = resultDataTable.Rows(0).Item("ORG_REP_NM")
      End If
   End Sub

   ''' <summary>
   '''     주관부처장관명 입력시
   '''         소관부처 및 장관 정보 업데이트
   '''         기존 All Delete후 재생성
   ''' </summary>
   ''' <param name="pg_HwpEdit"></param>
   ''' <param name="in_ministerDeptDesc">부처명</param>
   ''' <param name="in_ministerRepName">장관명</param>
   ''' <remarks></remarks>
   Public Sub updateMinisterDeptInfo(ByVal pg_HwpEdit As LEHwpEdit, ByVal in_ministerDeptDesc As String, ByVal in_ministerRepName As String)
      ' A blank or whitespace-only department string leaves the document untouched.
      If in_ministerDeptDesc.Trim.Length = 0 Then Exit Sub

      ' Both "/" and "," separate departments, so "A부/B청, " becomes "A부", "B청" and " ".
      Dim deptArray As String() = in_ministerDeptDesc.Replace("/", ",").Split(",")
      ' lastDeptIdx is the last non-blank entry, so trailing blanks do not cause an extra table
      ' row. For "A부", "B청", " " it ends at 1. The loop never goes below 0.
      Dim lastDeptIdx As Integer = deptArray.Length - 1
      While lastDeptIdx > 0 AndAlso deptArray(lastDeptIdx).Trim.Length = 0
         lastDeptIdx -= 1
      End While

      ' Every later cursor operation is relative to this field, so the field must exist inside the
      ' signature table.
      pg_HwpEdit.UtilHwp.MoveToField("F_국무위원장관")
      Dim ministerArray As List(Of String)
      Dim rowxChange As Boolean
      Dim ministerRepName As String
      Dim ministerDeptName As String
      Dim ministerRepTitle As String
      Dim regPersionName As String
      ' Blank entries are skipped by Continue For, so only non-blank departments produce table
      ' content.
      For i As Integer = 0 To deptArray.Length - 1
         ' rowxChange stays True for departments whose name ends in 부. Other departments are
         ' treated as resolved to a parent ministry and get the 소관 note row instead.
         rowxChange = True
         ministerDeptName = deptArray(i)
         ministerDeptName = ministerDeptName.Trim
         If ministerDeptName.Trim.Length = 0 Then Continue For

         ministerRepName = ""
         ministerRepTitle = ""
         regPersionName = ""

         '부처명 null일때 대비 
         If ministerRepName.Trim.Length = 0 Then ministerRepName = ministerDeptName

         '2011.04.28 소관부처 리턴값에 대해서 추가 기능 추가
         If Not ministerDeptName.Trim.EndsWith("부") Then
            '부처가 부나 처로 끝나지 않을 경우 대표값으로 변환
            getRepDeptName(ministerDeptName.Trim, ministerRepName, ministerRepTitle, regPersionName)
         Else
            ' Names ending in 부 are looked up directly for their title and person name. Other
            ' names go through getRepDeptName, which may replace ministerRepName with a parent
            ' ministry that ends in 부.
            getRepTilteNName(ministerDeptName.Trim, ministerRepTitle, regPersionName)
         End If

         ' ministerRepName was set to the department name just above, so it is non-empty here. In
         ' practice this reduces to "the department name does not end in 부".
         If ministerRepName.Trim.Length > 0 AndAlso Not ministerDeptName Is Nothing _
                     AndAlso ministerDeptName.Trim.Length > 0 AndAlso Not ministerDeptName.Trim.EndsWith("부") Then
            rowxChange = False
         End If

         ' Falls back to the minister name typed by the user when the lookup returned no person
         ' name.
         If regPersionName.Trim.Length = 0 Then regPersionName = in_ministerRepName

         ' Each title is cut into lines that fit the narrow title cell. The whole title is placed
         ' in ministerArray, one element per line.
         ministerArray = New List(Of String)

         '장관에 대한것 들은 Schema 자체를 넓게 만든 데서 이런 편법을 사용
         '일단은 겸 단어로 나눌 수 있는것은 나눈다
         '항상 Language Base로 작업
         If ministerRepTitle.Length > 5 Then
            ' A 6- or 7-character title ending in 장관 is split before 장관. For example, "ABCDE장관"
            ' gives the line "ABCDE" and leaves "장관".
            If ministerRepTitle.EndsWith("장관") _
               And (ministerRepTitle.Length = 6 Or ministerRepTitle.Length = 7) Then
               ministerArray.Add(ministerRepTitle.Substring(0, ministerRepTitle.IndexOf("장관")).Trim)
               ministerRepTitle = ministerRepTitle.Substring(ministerRepTitle.IndexOf("장관")).Trim
            ElseIf ministerRepTitle.IndexOf("겸 ") > 3 And ministerRepTitle.IndexOf("겸 ") <= 5 Then
               ministerArray.Add(ministerRepTitle.Substring(0, ministerRepTitle.IndexOf("겸 ") + 1).Trim)
               ministerRepTitle = ministerRepTitle.Substring(ministerRepTitle.IndexOf("겸 ") + 1).Trim
            ElseIf ministerRepTitle.Length = 7 Or ministerRepTitle.Length = 9 Then
               ministerArray.Add(ministerRepTitle.Substring(0, 4).Trim)
               ministerRepTitle = ministerRepTitle.Substring(4).Trim
            ElseIf ministerRepTitle.Length = 11 Then
               ministerArray.Add(ministerRepTitle.Substring(0, 4).Trim)
               ministerArray.Add(ministerRepTitle.Substring(4, 4).Trim)
               ministerRepTitle = ministerRepTitle.Substring(8).Trim
            End If
         End If

         ' Whatever remains is cut into 5-character lines. For example, 12 remaining characters
         ' give 5 and 5 here, and the last 2 are added below. Titles of 5 characters or fewer skip
         ' the splitting above and go on one line.
         While ministerRepTitle.Length > 5
            ministerArray.Add(ministerRepTitle.Substring(0, 5).Trim)
            ministerRepTitle = ministerRepTitle.Substring(5).Trim
         End While
         If ministerRepTitle.Trim.Length > 0 Then ministerArray.Add(ministerRepTitle)



         ' Records the caret inside the current cell. AppendRow moves the caret, so this position
         ' is needed to return to the same cell.
         Dim iStartPos_para As Integer
         Dim iStartPos_pos As Integer
         pg_HwpEdit.UtilHwp.GetPos(iStartPos_para, iStartPos_pos, 0) '<- 표내에 위치 잡는다.

         ' A new row is appended for every department except the last non-blank one. That gives
         ' exactly enough rows for the blocks that follow.
         If deptArray.Length > 1 And i <> lastDeptIdx Then
            pg_HwpEdit.UtilHwp.AppendRow()
         End If

         pg_HwpEdit.UtilHwp.SetPos(iStartPos_para, iStartPos_pos, 0)
         ' The label goes at the start of the cell, and each title line then follows on its own
         ' new paragraph.
         pg_HwpEdit.UtilHwp.InsertText("국 무 위 원")

         pg_HwpEdit.UtilHwp.MoveParaEnd()

         For j As Integer = 0 To ministerArray.Count - 1
            Dim ministerTitle As String = ministerArray(j)
            pg_HwpEdit.UtilHwp.InsertText(ControlChars.NewLine)

            pg_HwpEdit.UtilHwp.InsertText(ministerTitle)
            If j = ministerArray.Count - 1 Then
               ' After the last title the caret returns to the start of that paragraph. With no
               ' titles it stays at the label's paragraph end.
               pg_HwpEdit.UtilHwp.MoveParaBegin()
            End If
         Next

         ' Re-captures the position after the titles are inserted. The SetPos below returns here
         ' before moving to the name cell.
         pg_HwpEdit.UtilHwp.GetPos(iStartPos_para, iStartPos_pos, 0) '<- 표내에 위치 잡는다.
         ' Adds an empty size-1 paragraph after the titles. It then selects the last title
         ' paragraph and gives it line spacing 155.
         If rowxChange Then
            pg_HwpEdit.UtilHwp.MoveParaEnd()
            pg_HwpEdit.UtilHwp.InsertText(ControlChars.NewLine)
            pg_HwpEdit.UtilHwp.setFontSize(1, "")
            pg_HwpEdit.UtilHwp.MovePrevPara()
            pg_HwpEdit.UtilHwp.MoveParaBegin()
            pg_HwpEdit.UtilHwp.SelectPara()
            pg_HwpEdit.UtilHwp.setLineSpacing(155, "")
         End If

         pg_HwpEdit.UtilHwp.SetPos(iStartPos_para, iStartPos_pos, 0) '<- 표내에 위치 잡는다.

         ' Spreads short names across the cell. "AB" becomes "A     B" and "ABC" becomes "A B C";
         ' other lengths are left as they are.
         regPersionName = UtilString.removeBlank(regPersionName.Trim)
         If regPersionName.Length = 2 Then
            regPersionName = regPersionName.Substring(0, 1) & Space(5) & regPersionName.Substring(1, 1)
         ElseIf regPersionName.Length = 3 Then
            regPersionName = regPersionName.Substring(0, 1) & Space(1) & regPersionName.Substring(1, 1) & Space(1) & _
                                regPersionName.Substring(2, 1)
         End If

         ' The person's name goes in the cell to the right of the title cell.
         pg_HwpEdit.UtilHwp.MoveTableRightCell()
         pg_HwpEdit.UtilHwp.InsertText(regPersionName)

         ' Moves down one row and back to the left column, so the next department starts in its
         ' title cell.
         If rowxChange Then
            '테이블을 한칸밑으로 셀단위로 이동한다
            pg_HwpEdit.UtilHwp.NextRowCell()
            pg_HwpEdit.UtilHwp.MoveTableLeftCell()
         Else
            ' The note row is added only when the name does not end in 청. For "X청" the length is 2
            ' and LastIndexOf gives 1, so no row is added and the caret stays in the name cell.
            Dim strLaLen As Integer = ministerDeptName.Length
            Dim strCheongIdx As Integer = ministerDeptName.LastIndexOf("청")
            If strLaLen > 0 And strLaLen - 1 <> strCheongIdx Then
               pg_HwpEdit.UtilHwp.AppendRow()
               pg_HwpEdit.UtilHwp.NextRowCell()
               pg_HwpEdit.UtilHwp.MoveTableLeftCell()
               ' The new row is merged with MergeCols(2). The text "(name 소관)" is written
               ' left-aligned, followed by a size-1 spacer paragraph, and the caret then moves to
               ' the next row.
               pg_HwpEdit.UtilHwp.MergeCols(2)
               ministerDeptName = "(" & ministerDeptName.Trim & " 소관)"
               pg_HwpEdit.UtilHwp.MoveParaEnd()
               pg_HwpEdit.UtilHwp.InsertText(ministerDeptName.Trim)

               pg_HwpEdit.UtilHwp.InsertText(ControlChars.NewLine)
               pg_HwpEdit.UtilHwp.setFontSize(1, "")
               pg_HwpEdit.UtilHwp.MovePrevPara()
               pg_HwpEdit.UtilHwp.MoveParaBegin()
               pg_HwpEdit.UtilHwp.SelectPara()
               pg_HwpEdit.UtilHwp.setLineSpacing(155, "")
               pg_HwpEdit.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.AlignLeft, "")
               pg_HwpEdit.UtilHwp.NextRowCell()
            End If
         End If
      Next
   End Sub

   ''' <summary>
   ''' Queries GET_DEPT_COUNT with the trimmed name and takes the first row whose RP_ORG_NM ends in
   ''' 부. That row supplies the parent department, person name and title. If no row matches, all
   ''' three ByRef values keep their incoming values. The function sets no return value.
   ''' </summary>
   Public Function getRepDeptName(ByVal officeName As String, ByRef repDeptName As String, ByRef ministerRepTitle As String, ByRef regPersionName As String)
      Dim webHelper As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.GET_DEPT_COUNT, HttpWebHelper.HttpWebServerType.DOTNET_SERVER)
      webHelper.WebParameter.Add("ORG_NM", officeName.Trim)
      Dim resultDataTable As DataTable = webHelper.HttpWebRequest()

      If Not resultDataTable Is Nothing Then
         For Each dr As DataRow In resultDataTable.Rows
            If Not dr("RP_ORG_NM") Is Nothing AndAlso dr("RP_ORG_NM").ToString.Trim.EndsWith("부") Then
               repDeptName = dr("RP_ORG_NM")
               regPersionName = dr("ORG_REP_NM")
               ministerRepTitle = dr("ORG_TITLE")
               Exit For
            End If

            '20110429 : RP_ORG_NM과 OFFICE_NM이 다른경우도 있다
         Next
      End If
   End Function
   ''' <summary>
   ''' Builds a separator of blankCount spaces, with at least one space even for counts of 1 or
   ''' less. Two-character names always get five spaces, whatever blankCount is. Three-character
   ''' names are joined by the separator, so "ABC" with blankCount 2 gives "A  B  C". Other lengths
   ''' are only trimmed.
   ''' </summary>
   Private Function SetPersonNameBlank(ByVal strName As String, Optional ByVal blankCount As Integer = 1, Optional ByVal blnCleearInBlank As Boolean = True) As String
      Dim strSpace As String = " "
      For idx As Integer = 1 To blankCount - 1
         strSpace &= " "
      Next
      If blnCleearInBlank = True Then
         'blank 정리후 블랭크 추가
         strName = UtilString.removeBlank(strName)
      End If

      If strName.Length = 2 Then
         Return strName.Substring(0, 1) & "     " & strName.Substring(1, 1)
      ElseIf strName.Length = 3 Then
         Dim newName As String = ""
         For iLen As Integer = 1 To Len(strName)
            newName &= Mid(strName, iLen, 1) & strSpace
         Next
         strName = newName.Trim
      End If
      Return strName.Trim
   End Function

   ''' <summary>
   ''' Maps the revision type to 개정, 제정 or 폐지. Any other type returns a single space.
   ''' </summary>
   Public Function GetFwPgReasonGb(ByVal RevType As LawRevType) As String
      'Analyzer아님
      Dim resultString As String = " "

      Select Case RevType
         Case LawRevType.REVISION, LawRevType.PARTIAL_REVISION
            resultString = "개정"
         Case LawRevType.INIT, LawRevType.ALLNEW
            resultString = "제정"
         Case LawRevType.ABOLITION
            resultString = "폐지"
      End Select

      Return resultString
   End Function

   Private Sub frmPG_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
      ' Asks for confirmation only when the text differs from the snapshot taken at the last
      ' successful save. Answering No cancels the close.
      If gv_allText_last <> pg_HwpEdit.UtilHwp.GetText(False) Then
         If MessageHelper.openMessageYesNo("관보게재문 편집을 종료하시겠습니까?", MessageHelper.DialogType.YES_NO_QUESTION) = System.Windows.Forms.DialogResult.No Then
            e.Cancel = True
         End If
      End If
   End Sub

   ''' <summary>
   ''' With an empty path, the file name is built and the user confirms and then picks a file. With
   ''' a non-empty path, the file is saved there without prompting. In both cases gv_allText_last is
   ''' refreshed after saving, and any exception propagates to the caller.
   ''' </summary>
   Public Sub saveHwp(Optional ByVal strPath As String = "")
      Try
         Dim strLawNO As String = ""
         Dim strMessage As String = ""
         If strPath.Length = 0 Then
            Dim anc_yd As String = ""

            ' The announcement number is taken from the document first, then from txt_ancNo, and
            ' finally from the ○○○○ placeholder.
            getAncInfo(strLawNO, anc_yd)

            If strLawNO.Trim.Length = 0 Then
               strLawNO = txt_ancNo.Text
            End If
            If strLawNO.Trim.Length = 0 Then
               strLawNO = "○○○○"
            End If

            ' Produces a name such as "123_title_dept_date", using the trimmed number, law title,
            ' department text and date text.
            saveFileName = String.Format("{0}_{1}_{2}_{3}", strLawNO.Trim, gv_lawTitle, gv_deptDesc, dt_ancDate.Text.ToString)

            strMessage = "관보게재문을 저장하시겠습니까? " & ControlChars.NewLine & _
                                    "저장하시는 관보게재문 내용을 꼭 확인하시고 제출하시기 바랍니다."

            If MessageHelper.openMessageYesNo(strMessage, MessageHelper.DialogType.YES_NO) = System.Windows.Forms.DialogResult.Yes Then
               '파일저장
               SaveFileDialog1.Title = "관보게재문 저장"
               SaveFileDialog1.FileName = saveFileName
               SaveFileDialog1.Filter = UtilUI.FilterString(UtilUI.FilterType.HWP_FILE)

               If SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK AndAlso SaveFileDialog1.FileName <> "" Then
                  '파일저장
                  pg_HwpEdit.UtilHwp.SetSummaryInfo("관보게재문", gv_lawTitle, LawEditorProgramInfo.LawUserInfo)
                  pg_HwpEdit.UtilHwp.SaveAs(SaveFileDialog1.FileName)
                  gv_allText_last = pg_HwpEdit.UtilHwp.GetText(False)
               End If
            End If
         Else
            '경로가 있을경우 해당파일로 저장
            If strPath <> "" Then
               pg_HwpEdit.UtilHwp.SetSummaryInfo("관보게재문", gv_lawTitle, LawEditorProgramInfo.LawUserInfo)
               pg_HwpEdit.UtilHwp.SaveAs((strPath))
               gv_allText_last = pg_HwpEdit.UtilHwp.GetText(False)
            End If
         End If
      Catch ex As Exception
         Throw ex
      End Try
   End Sub


   ''' <summary>
   ''' Chooses the template resource from the law type and revision type. Combinations not listed,
   ''' such as REVISION_RULE with a revision type outside the two groups, return "".
   ''' </summary>
   Private Function GetPgDocPath(ByVal lawSubType As LawType, ByVal revType As LawRevType) As String
      Dim result As String = ""

      Select Case lawSubType
         Case LawType.DECREE, LawType.SECTOR
            result = RFiles.PG_COM_001
         Case LawType.ACT, LawType.ENFORCE_DECREE, LawType.ENFORCE_SECTOR
            result = RFiles.PG_COM_002
         Case LawType.REVISION_RULE
            Select Case revType
               Case LawRevType.REVISION, LawRevType.PARTIAL_REVISION, LawRevType.ABOLITION
                  result = RFiles.PG_009
               Case LawRevType.ALLNEW, LawRevType.INIT
                  result = RFiles.PG_010
            End Select
         Case LawType.REVISION_DECREE
            Select Case revType
               Case LawRevType.REVISION, LawRevType.PARTIAL_REVISION, LawRevType.ABOLITION
                  result = RFiles.PG_011
               Case LawRevType.ALLNEW, LawRevType.INIT
                  result = RFiles.PG_012
            End Select
         ' For ENFORCE_RULE, abolition has its own template and every other revision type shares
         ' PG_013.
         Case LawType.ENFORCE_RULE
            Select Case revType
               Case LawRevType.ABOLITION
                  result = RFiles.PG_014
               Case Else
                  result = RFiles.PG_013
            End Select
         Case LawType.DECREE_DEFAULT, _
            LawType.ENFORCE_DECREE_NEW_REVISION, LawType.ENFORCE_DECREE_OLD_REVISION, LawType.ENFORCE_DECREE_REVISION_MADE
            Select Case revType
               Case LawRevType.ABOLITION
                  result = RFiles.PG_016
               Case Else
                  result = RFiles.PG_015
            End Select
            '2011.03.14 
         Case LawType.CITY_GUN_GU_BIDDING_RULE
            Select Case revType
               Case LawRevType.REVISION, LawRevType.PARTIAL_REVISION, LawRevType.ABOLITION
                  result = RFiles.PG_017
               Case LawRevType.ALLNEW, LawRevType.INIT
                  result = RFiles.PG_018
            End Select
         Case LawType.CITY_GUN_GU_ORG_RULE, LawType.CITY_GUN_GU_ENFORCE_RULE
            Select Case revType
               Case LawRevType.REVISION, LawRevType.PARTIAL_REVISION, LawRevType.ABOLITION
                  result = RFiles.PG_019
               Case LawRevType.ALLNEW, LawRevType.INIT
                  result = RFiles.PG_020
            End Select
         Case Else
            result = ""
      End Select

      Return result
   End Function

   Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_savePC.Click
      ' An empty path selects the interactive save with confirmation and file dialog.
      saveHwp("")
   End Sub
   Private Sub btn_apply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_apply.Click
      refreshHwpView()
   End Sub
   ''' <summary>
   ''' Pulls the announcement number from the document into txt_ancNo, but only when one is found.
   ''' It copies the date text into MainLawData and then rebuilds the document through setMetaData
   ''' with gv_revCoreData.
   ''' </summary>
   Public Sub refreshHwpView()
      Dim anc_no As String = ""
      Dim anc_yd As String = ""

      getAncInfo(anc_no, anc_yd)

      If anc_no.Trim.Length > 0 Then
         txt_ancNo.Text = anc_no.Trim
      End If

      If Not MainLawData Is Nothing AndAlso dt_ancDate.Text.Trim.Length > 0 Then
         MainLawData.LawANCScheduleDate = dt_ancDate.Text
      End If
      setMetaData(gv_revCoreData, "", "")
   End Sub
   ''' <summary>
   ''' Splits the document text into non-empty lines and scans them in order. The first line
   ''' matching each pattern fills anc_no or anc_yd, and the scan stops once both are found. A value
   ''' that is already non-empty is not overwritten. Null text returns "" with both values
   ''' unchanged.
   ''' </summary>
   Public Function getAncInfo(ByRef anc_no As String, ByRef anc_yd As String)
      Dim AllText As String
      AllText = pg_HwpEdit.UtilHwp.GetText(False)

      Dim tmpString As String

      If AllText Is Nothing Then Return ""

      Dim array As String() = AllText.Split(SymbolDefined.NEWLINE_SEPERATE_SYMBOL, StringSplitOptions.RemoveEmptyEntries)
      For i As Integer = 0 To array.Length - 1
         tmpString = array(i)
         tmpString = tmpString.Trim

         ' 제 must not be the first character, and the line must end in 호. For "법률 제123호", 제 is at
         ' index 3, giving "123호" and then "123".
         If tmpString.IndexOf("제") > 0 And tmpString.EndsWith("호") AndAlso anc_no.Length = 0 Then
            anc_no = tmpString.Substring(tmpString.IndexOf("제") + 1)
            anc_no = anc_no.Substring(0, anc_no.IndexOf("호"))
         End If


         ' The date line needs 년 after position 0, 월 after 년, and 일 at the end. The whole trimmed
         ' line is kept as the date.
         If tmpString.IndexOf("년") > 0 And tmpString.IndexOf("월") > tmpString.IndexOf("년") And tmpString.EndsWith("일") AndAlso anc_yd.Trim.Length = 0 Then
            anc_yd = tmpString
         End If

         If anc_no.Trim.Length > 0 And anc_yd.Trim.Length > 0 Then
            Exit For
         End If
      Next
   End Function
   Private Sub btnViewToolbar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_viewToolbar.Click
      changeViewToolbar()
   End Sub
   ''' <summary>
   ''' The flag holds the value the next click will apply, and the button image is chosen from that
   ''' flag after it is inverted.
   ''' </summary>
   Public Sub changeViewToolbar()
      pg_HwpEdit.UtilHwp.ShowToolBar = isViewToolbar
      isViewToolbar = Not isViewToolbar

      If isViewToolbar Then
         btn_viewToolbar.Image = My.Resources.hwp_on_24
      Else
         btn_viewToolbar.Image = My.Resources.hwp_off_24
      End If
   End Sub
   Private Sub cb_deptList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb_deptList.SelectedIndexChanged
      ' Index 0 is a placeholder entry. Resetting to 0 at the end fires this handler again, but
      ' that call does nothing.
      If cb_deptList.SelectedIndex = 0 Then
         'do nothing
      Else
         Dim existText As String = txt_deptDescList.Text
         If existText.Trim.Length > 0 Then
            Dim isExist As Boolean = False
            ' The selected department is appended to the comma-separated list only if no trimmed
            ' entry already equals it.
            Dim array As String() = existText.Split(",")
            For i As Integer = 0 To array.Length - 1
               Dim tmp As String = array(i)
               If tmp.Trim.Equals(cb_deptList.SelectedItem.ToString) Then
                  isExist = True
                  Exit For
               End If
            Next
            If Not isExist Then
               txt_deptDescList.Text &= ", " & cb_deptList.SelectedItem.ToString
            End If
         Else
            txt_deptDescList.Text = cb_deptList.SelectedItem.ToString
         End If

         cb_deptList.SelectedIndex = 0
      End If
   End Sub
   Private Sub bnt_viewUserSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_viewUserSet.Click
      Try
         ' Assumes Owner is a frmMain and passes its workspaceDataList with mode 2. The document
         ' is refreshed only when the dialog returns OK, and errors are only logged.
         Dim frmLawInfoChange As New frmLwInfoCorrect(CType(Me.Owner, frmMain), CType(Me.Owner, frmMain).workspaceDataList, 2)
         Dim result As DialogResult = frmLawInfoChange.ShowDialog(frmMain)
         If result = Windows.Forms.DialogResult.OK Then
            refreshHwpView()
         End If
      Catch ex As Exception
         UtilLog.DateLog(ex)
      End Try
   End Sub

   '2011.04.22
   Private Sub btn_saveServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_saveServer.Click
      Dim is_save As Boolean = False
      Dim msg As String = "알 수 없는 오류가 발생하였습니다."

      Try
         ' Without gv_GZT_SEQ nothing is saved, and the failure message reports missing law-draft
         ' information.
         If Not gv_GZT_SEQ Is Nothing AndAlso gv_GZT_SEQ.Trim.Length > 0 Then


            Dim webHelperSend As HttpWebHelper
            Dim anc_no As String = ""
            Dim anc_yd As String = ""
            Dim uploadFileName As String
            Dim uploadFilePath As String
            Dim uploadFilePath2 As String
            Dim uploadGuid As System.Guid = System.Guid.NewGuid()

            ' A GUID with dashes removed and uppercased gives a unique 32-character file name. The
            ' same name is reused in tmpFilePath so the database record points at the uploaded
            ' file.
            uploadFileName = uploadGuid.ToString.Replace("-", "").ToUpper
            uploadFilePath2 = String.Format("{0}", uploadFileName) & ".hwp"
            uploadFilePath = String.Format("{0}\{1}", UtilFolder.GetTmpFolder, uploadFilePath2)

            '저장
            pg_HwpEdit.UtilHwp.SaveAs(uploadFilePath)

            '업로드
            webHelperSend = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.UPERR_UPLOD, HttpWebHelper.HttpWebServerType.DOTNET_SERVER)
            webHelperSend.WebParameter.Add("upload_target", "/relLawmk")
            webHelperSend.WebParameter.Add("file_path", "GWANBO")

            ' Uploads the temporary copy with the target and folder parameters. The local copy is
            ' then deleted, and any error from the delete is ignored.
            webHelperSend.HttpWebUpLoadParam(uploadFilePath)

            Try
               If File.Exists(uploadFilePath) Then
                  File.Delete(uploadFilePath)
               End If
            Catch ex2 As Exception

            End Try


            getAncInfo(anc_no, anc_yd)
            ' The date text read from the document is converted and sent as yyyyMMdd.
            Dim anc_convert_date As Date = UtilString.toDateFormat(anc_yd)
            anc_yd = anc_convert_date.ToString("yyyyMMdd")

            Dim sendDb As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.SET_DB_UPERR_LAW_GWANBO, HttpWebHelper.HttpWebServerType.DOTNET_SERVER)
            ' The request is built for the .NET server type, but the server type is then switched
            ' to JSP before sending.
            sendDb.WebServerType = HttpWebHelper.HttpWebServerType.JSP_SERVER
            sendDb.WebParameter.Add("gztSeq", gv_GZT_SEQ)
            sendDb.WebParameter.Add("ancNo", anc_no)
            sendDb.WebParameter.Add("ancYd", anc_yd)
            sendDb.WebParameter.Add("usrSeq", LawEditorProgramInfo.LawUserInfo.UserSEQ)
            sendDb.WebParameter.Add("tmpFilePath", HttpUtility.UrlEncode("/gli2007/tmp/GWANBO/" & uploadFilePath2))

            ' Any response containing FAIL, in any letter case, counts as failure. Only on success
            ' are the snapshot updated and is_save set.
            If sendDb.HttpWebRequestString(Nothing, "").ToUpper().IndexOf("FAIL") >= 0 Then
               msg = "정부입법 관보게재문 저장 실패"
            Else
               gv_allText_last = pg_HwpEdit.UtilHwp.GetText(False)
               is_save = True
            End If


         Else
            msg = "법령안에 대한 정보가 없습니다."
         End If
      Catch ex As Exception
         msg = ex.Message
         UtilLog.DateLog(ex)
      Finally
         ' The outcome is always reported here. On failure the message shows msg: a default text,
         ' a specific reason, or the exception message.
         If is_save Then
            MessageBox.Show("관보게재문이 서버에 저장되었습니다. " & vbNewLine & "저장된 관보게재문 내용이 법령안과 동일한지 점검후 제출하여 주시기 바랍니다. ", "법령안편집기")
         Else
            MessageBox.Show("관보게재문 파일을 서버에 저장하는데 실패하였습니다. " & vbNewLine & _
                      "오류메시지: " & msg & vbNewLine & _
                            "자세한 내용은 관리자(0000-0000)에게 문의하세요", "법령안편집기")
         End If

      End Try

   End Sub

   Private Sub btn_settings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_settings.Click
      Try
         Dim PGSettingPopForm As New frmPGSettingPop()

         ' Opens the settings popup modally over this form and only logs errors.
         PGSettingPopForm.ShowDialog(Me)

      Catch ex As Exception
         UtilLog.DateLog(ex)
      End Try
   End Sub


   Private Sub btn_print_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_print.Click
      ' Hands printing to the HWP control.
      pg_HwpEdit.UtilHwp.print()
   End Sub
End Class
