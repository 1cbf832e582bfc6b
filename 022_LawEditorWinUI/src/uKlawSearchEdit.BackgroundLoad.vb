' Loads further pages of a law-list search in the background, appends them to the grid, styles
' grid cells, and provides shared helpers for attachment and form (별표/서식) entries. When the user
' scrolls GridView2 to its last screen and the previous page returned 150 rows,
' GridView2_TopRowChanged opens a loading dialog and starts BackgroundWorker1. DoWork reads the
' combo and title on the UI thread, picks one of three list APIs by category, stores the response
' in NextCurrentLaw_table, then advances NextPageCnt and records TableRowCnt. RunWorkerCompleted
' copies those rows into table, numbering them with cnt, rebinds GrdLwList and closes the dialog.
' AtAndFmAdd fetches attachment/form rows for one law and registers each in the view data's
' attachment or form list.
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.Resource
Imports LawEditor.Util.Com

Partial Public Class uKlawSearchEdit
  Inherits System.Windows.Forms.UserControl


  ''' <summary>
  ''' Runs on a thread-pool thread, so it only reads controls through Me.Invoke and leaves its
  ''' result in shared fields for RunWorkerCompleted. Any exception thrown here is caught by the
  ''' BackgroundWorker and handed to RunWorkerCompleted as e.Error.
  ''' </summary>
  Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork


    Dim tab_name As String
    Dim cbo_id As LawEditor.FrameWork.Com.ComboBoxData
    ' The selected item is read through Invoke because touching CboLwType directly from the worker
    ' thread is a cross-thread call.
    cbo_id = Me.Invoke(New Func(Of Object)(Function() Me.CboLwType.SelectedItem))
    Dim TxtLwTitleText As String = Me.Invoke(New Func(Of Object)(Function() Me.TxtLwTitle.Text))
    ' If nothing is selected, cbo_id is Nothing and .ID throws here, before the Try; the worker
    ' still reports it as e.Error.
    tab_name = Me.CboLwType_chk(cbo_id.ID)
    Dim TxtLwType As String
    TxtLwType = ""
    Try
      ' In each branch, the "All" entries send an empty LAW_TYPE2, while the specific entries send
      ' the trimmed combo text.
      Select Case tab_name
        Case "CurrentLawAll", "CurrentLaw"
          If tab_name = "CurrentLawAll" Then
            '전체
            TxtLwType = ""
          ElseIf tab_name <> "CurrentLawAll" Then
            '현행법령
            TxtLwType = Trim(cbo_id.Text)
          End If
          'web server연결정보를 지정한다. (현행법령)
          Dim HttpWebHelper As LawEditor.FrameWork.Com.HttpWebHelper = New LawEditor.FrameWork.Com.HttpWebHelper(LawEditor.FrameWork.Com.HttpWebHelper.HttpWebHelperType.LawApi현행연혁목록Json, LawEditor.FrameWork.Com.HttpWebHelper.HttpWebServerType.법제처)

          '파라메터를 지정한다.(현행법령)
          HttpWebHelper.WebParameter.Add("PAGE", NextPageCnt)
          HttpWebHelper.WebParameter.Add("LAW_TYPE2", TxtLwType)
          HttpWebHelper.WebParameter.Add("LAW_NAME", TxtLwTitleText)
          'http 웹 통신을 한다. (현행법령)

          NextCurrentLaw_table = HttpWebHelper.HttpWebRequest

        ' "Etc" shares the administrative-rule list API with the two Admrul entries.
        Case "AdmrulAll", "Admrul", "Etc"
          If tab_name = "AdmrulAll" Then
            '전체
            TxtLwType = ""
          ElseIf tab_name <> "AdmrulAll" Then
            '행정규칙
            TxtLwType = Trim(cbo_id.Text)
          End If
          'web server연결정보를 지정한다. (행정규칙)
          Dim HttpWebHelper As LawEditor.FrameWork.Com.HttpWebHelper = New LawEditor.FrameWork.Com.HttpWebHelper(LawEditor.FrameWork.Com.HttpWebHelper.HttpWebHelperType.LawApi행정규칙목록Json, LawEditor.FrameWork.Com.HttpWebHelper.HttpWebServerType.법제처)

          '파라메터를 지정한다.(행정규칙)
          HttpWebHelper.WebParameter.Add("PAGE", NextPageCnt)
          HttpWebHelper.WebParameter.Add("LAW_TYPE2", TxtLwType)
          HttpWebHelper.WebParameter.Add("LAW_NAME", TxtLwTitleText)

          'http 웹 통신을 한다. (행정규칙)
          NextCurrentLaw_table = HttpWebHelper.HttpWebRequest


        ' Local ordinances use their own list API but the same three parameters.
        Case "OrdinAll", "Ordin"
          If tab_name = "OrdinAll" Then
            '전체
            TxtLwType = ""
          ElseIf tab_name <> "OrdinAll" Then
            '자치법규
            TxtLwType = Trim(cbo_id.Text)
          End If
          'web server연결정보를 지정한다. (자치법규)
          Dim HttpWebHelper As LawEditor.FrameWork.Com.HttpWebHelper = New LawEditor.FrameWork.Com.HttpWebHelper(LawEditor.FrameWork.Com.HttpWebHelper.HttpWebHelperType.LawApi자치법규목록Json, LawEditor.FrameWork.Com.HttpWebHelper.HttpWebServerType.법제처)

          HttpWebHelper.WebParameter.Add("PAGE", NextPageCnt)
          HttpWebHelper.WebParameter.Add("LAW_TYPE2", TxtLwType)
          HttpWebHelper.WebParameter.Add("LAW_NAME", TxtLwTitleText)

          NextCurrentLaw_table = HttpWebHelper.HttpWebRequest

      End Select
    Catch ex1 As System.NullReferenceException '제목을 입력하지 않고 조회 했을경우 발생 
      ' Both handlers rethrow unchanged, so the counter update below is skipped and the next
      ' scroll request asks for the same page again.
      Throw
    Catch ex2 As System.Exception
      Throw
    End Try
   
    ' The page counter advances only after a request that succeeds.
    NextPageCnt = NextPageCnt + 1
    ' This is the size of the page just fetched. TopRowChanged only requests another page when it
    ' is exactly 150, so a shorter page (for example 87 rows) ends further loading.
    TableRowCnt = NextCurrentLaw_table.Rows.Count
  End Sub

  ''' <summary>
  ''' Acts as the infinite-scroll trigger: it fires on every scroll but starts a load only at the
  ''' exact last-screen position.
  ''' </summary>
  Private Sub GridView2_TopRowChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridView2.TopRowChanged
    Dim View As GridView
    View = sender
    Dim ViewInfo As GridViewInfo
    'Get its view info.
    ViewInfo = DirectCast(View.GetViewInfo(), GridViewInfo)

    'Get the total number of rows that can be displayed within a one screen.
    Dim nRowsInView As Integer
    ' RowsInfo.Count is the number of rows currently laid out on screen, for example 20.
    nRowsInView = ViewInfo.RowsInfo.Count
    'Calculate the lowest index of the first row for the last scrolling page.
    Dim nLastPageTopRowIndex As Integer
    ' Example: 150 rows with 20 visible gives 130, so loading starts only when the top row index
    ' equals exactly 130.
    nLastPageTopRowIndex = View.RowCount - nRowsInView

    'Check whether the view is not scrolled to the top.
    If GridView2.TopRowIndex = 0 Then Exit Sub

    If GridView2.TopRowIndex = nLastPageTopRowIndex Then
      ' RunWorkerAsync throws InvalidOperationException while the worker is busy, so fast repeated
      ' scrolling must not start a second run.
      If Not Me.BackgroundWorker1.IsBusy = True Then
        '한 페이지를 확인 했을 경우 
        If Me.TableRowCnt = 150 Then

          ' The dialog opened here is closed by RunWorkerCompleted on both its success and failure
          ' paths.
          FrameWork.Com.LoadingHelper.NowLoading("법령 목록", "목록을 불러오고 있습니다.", False, False)
          FrameWork.Com.LoadingHelper.ProgressBarPerformStep(50, "")

          Me.BackgroundWorker1.RunWorkerAsync()
        End If
      End If
    End If
  End Sub

  ''' <summary>
  ''' Handles RowCellStyle and runs once per painted cell. Flagged column-0 cells are grayed by
  ''' reading Me.table at e.RowHandle. The flag index (13, 11 or 12) is the position where
  ''' RunWorkerCompleted stores STYLED_PLAN_SAVE_YN for each category.
  ''' </summary>
  Private Sub GridView2_RowStyle(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowCellStyleEventArgs) Handles GridView2.RowCellStyle
    Dim tab_name As String
    Dim cbo_id As LawEditor.FrameWork.Com.ComboBoxData
    cbo_id = Me.CboLwType.SelectedItem
    tab_name = Me.CboLwType_chk(cbo_id.ID)

    Dim MasterData_table As System.Data.DataTable
    MasterData_table = Me.GrdLwList.DataSource
    Select Case tab_name
      '법령
      Case "CurrentLawAll", "CurrentLaw"
        '법령 예정컬럼 표시 하기 위해서
        If e.RowHandle >= 0 AndAlso e.Column.ColumnHandle = 1 AndAlso e.CellValue.ToString = "예정" Then
          e.Appearance.ForeColor = Color.Red
        ElseIf e.Column.ColumnHandle = 0 Then '스타일 적용된 문서 회색 처리
          ' Index 13 is STYLED_PLAN_SAVE_YN in the current-law layout.
          If Me.table.Rows(e.RowHandle).Item(13) = "Y" Then
            e.Appearance.ForeColor = Color.Gray
          End If
        End If

        '행정규칙
      Case "AdmrulAll", "Admrul", "Etc"
        ' Index 11 is STYLED_PLAN_SAVE_YN in the administrative-rule layout.
        If e.Column.ColumnHandle = 0 AndAlso Me.table.Rows(e.RowHandle).Item(11) = "Y" Then
          e.Appearance.ForeColor = Color.Gray
        End If

        '자치법규
      Case "OrdinAll", "Ordin"
        ' Index 12 is STYLED_PLAN_SAVE_YN in the local-ordinance layout.
        If e.Column.ColumnHandle = 0 AndAlso Me.table.Rows(e.RowHandle).Item(12) = "Y" Then
          e.Appearance.ForeColor = Color.Gray
        End If
    End Select
  End Sub

  ''' <summary>
  ''' Runs on the UI thread. The combo is read again here, so rows are mapped with the category
  ''' selected now rather than the one used for the request.
  ''' </summary>
  Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
    ' On cancel or error, no rows are appended and the exception is not displayed; only the final
    ' progress step and LoadingClose run.
    If e.Cancelled = True OrElse e.Error IsNot Nothing Then
      '작업 취소일때
    Else
      FrameWork.Com.LoadingHelper.ProgressBarPerformStep(60, "")

      Dim cbo_id As LawEditor.FrameWork.Com.ComboBoxData
      cbo_id = Me.CboLwType.SelectedItem
      Dim tab_name As String
      tab_name = Me.CboLwType_chk(cbo_id.ID)

      FrameWork.Com.LoadingHelper.ProgressBarPerformStep(70, "")

      ' Each category has its own column layout: 14 columns for current laws, 12 for
      ' administrative rules and 13 for ordinances. The indexes must match the grid columns and
      ' the flag index used in GridView2_RowStyle.
      Select Case tab_name
        Case "CurrentLawAll", "CurrentLaw"

          '기존 table에 다음 페이지 list를 추가한다. (현행법령)
          For Each NextCurrent_row As System.Data.DataRow In Me.NextCurrentLaw_table.Rows
            Dim row As System.Data.DataRow = table.NewRow

            ' cnt is a field incremented once per appended row, so numbering continues across
            ' pages instead of restarting at each page.
            row(0) = cnt
            ' Column 1 holds the converted effective type; RowCellStyle paints it red when it
            ' equals "예정".
            row(1) = Ef_Type_chk(NextCurrent_row.Item("EF_TYPE"))
            row(2) = NextCurrent_row.Item("LS_NM_KO")
            row(3) = NextCurrent_row.Item("LS_CLS_NM")
            row(4) = NextCurrent_row.Item("ANC_NO_DESC")
            row(5) = NextCurrent_row.Item("ANC_YD_VIEW")
            row(6) = NextCurrent_row.Item("EF_YD_VIEW")
            row(7) = NextCurrent_row.Item("LS_ID")
            row(8) = NextCurrent_row.Item("ANC_NO")
            row(9) = NextCurrent_row.Item("FILE_PATH")
            row(10) = NextCurrent_row.Item("CPT_OFI_NM")
            row(11) = NextCurrent_row.Item("LSI_SEQ") '일련번호(법령일련번호, 행정규칙, 자치법규일련번호)
            row(12) = NextCurrent_row.Item("EF_YD")
            row(13) = NextCurrent_row.Item("STYLED_PLAN_SAVE_YN")
            cnt = cnt + 1

            table.Rows.Add(row)
          Next
          FrameWork.Com.LoadingHelper.ProgressBarPerformStep(80, "")
        Case "AdmrulAll", "Admrul", "Etc"

          '기존 table에 다음 페이지 list를 추가한다. (행정규칙)
          For Each NextCurrent_row As System.Data.DataRow In Me.NextCurrentLaw_table.Rows
            Dim row As System.Data.DataRow = table.NewRow

            row(0) = cnt
            row(1) = NextCurrent_row.Item("LS_NM") '행정규칙명
            row(2) = NextCurrent_row.Item("LS_CLS_NM") 'web server 법령분류
            row(3) = NextCurrent_row.Item("ANC_NO_DESC") '발령번호
            row(4) = NextCurrent_row.Item("ANC_YD_VIEW") '발령일자
            row(5) = NextCurrent_row.Item("LS_ID") '법령ID
            row(6) = NextCurrent_row.Item("ANC_NO") '발령번호
            row(7) = NextCurrent_row.Item("FILE_PATH") 'FILE_PATH
            row(8) = NextCurrent_row.Item("CPT_OFI_NM")
            row(9) = NextCurrent_row.Item("LSI_SEQ") '일련번호(법령일련번호, 행정규칙, 자치법규일련번호)
            row(10) = NextCurrent_row.Item("EF_YD")
            row(11) = NextCurrent_row.Item("STYLED_PLAN_SAVE_YN")

            cnt = cnt + 1

            table.Rows.Add(row)
          Next
          FrameWork.Com.LoadingHelper.ProgressBarPerformStep(80, "")
        Case "OrdinAll", "Ordin"

          '기존 table에 다음 페이지 list를 추가한다. (자치법규)
          For Each NextCurrent_row As System.Data.DataRow In Me.NextCurrentLaw_table.Rows
            Dim row As System.Data.DataRow = table.NewRow

            row(0) = cnt
            row(1) = NextCurrent_row.Item("LS_NM") '자치법규명
            row(2) = NextCurrent_row.Item("LS_CLS_NM") '웹서버 법령 분류
            row(3) = NextCurrent_row.Item("ANC_NO_DESC") '발령번호
            row(4) = NextCurrent_row.Item("ANC_YD_VIEW") '발령일자
            row(5) = NextCurrent_row.Item("EF_YD_VIEW") '시행일자
            row(6) = NextCurrent_row.Item("LS_ID") '법령ID
            row(7) = NextCurrent_row.Item("ANC_NO") '발령번호
            row(8) = NextCurrent_row.Item("FILE_PATH") 'FILE_PATH
            row(9) = NextCurrent_row.Item("CPT_OFI_NM")
            row(10) = NextCurrent_row.Item("LSI_SEQ") '일련번호(법령일련번호, 행정규칙, 자치법규일련번호)
            row(11) = NextCurrent_row.Item("EF_YD")
            row(12) = NextCurrent_row.Item("STYLED_PLAN_SAVE_YN")

            cnt = cnt + 1

            table.Rows.Add(row)
          Next
          FrameWork.Com.LoadingHelper.ProgressBarPerformStep(80, "")

      End Select


      ' Reassigning the same DataTable rebinds the grid so that the appended rows appear.
      Me.GrdLwList.DataSource = table


      FrameWork.Com.LoadingHelper.ProgressBarPerformStep(90, "")
    End If

    FrameWork.Com.LoadingHelper.ProgressBarPerformStep(100, "")
    FrameWork.Com.LoadingHelper.LoadingClose()
  End Sub

#Region "함수"
  ''' <summary>
  ''' Has no declared return type, so it returns Object. "N" gives "서식" and "Y" gives "별표". Any
  ''' other value, including Nothing (which compares equal to an empty string), falls through and
  ''' gives Boolean True. An exception shows a message box and gives False.
  ''' </summary>
  Public Shared Function BYL_TABLE_CHK(ByVal BYL_TABLE_YN As String)
    Try
      If BYL_TABLE_YN = "N" Then
        BYL_TABLE_CHK = "서식"
        Exit Function
      ElseIf BYL_TABLE_YN = "Y" Then
        BYL_TABLE_CHK = "별표"
        Exit Function
      End If
    Catch ex As Exception
      MessageHelper.openMessageBox("별표서식체크 에러", ex)
      BYL_TABLE_CHK = False
      Exit Function
    End Try
    BYL_TABLE_CHK = True
  End Function

  ''' <summary>
  ''' 부가정보  서식 별표 관계 설정(세션)       
  ''' </summary>
  ''' <param name="LS_ID">법령ID</param>
  ''' <param name="LawViewLawViewMainLawData">뷰 세션값</param>        
  Public Shared Sub AtAndFmAdd(ByVal LS_ID As String, ByVal LSI_SEQ As String, ByVal EF_YD As String, ByVal LawViewLawViewMainLawData As LawViewMainLawData, ByVal workspaceDataList As LawViewMainList)
    ' For each attachment/form row, the code builds a display number and may correct it from an
    ' index parsed out of the row's title. It then adds the entry to the CurrentLaw_At or
    ' CurrentLaw_Fm sub-list, with a load state chosen by ORI_DOC_YN.
    Try
      Dim FileServerLoadUtil As FileServerLoadUtil = New FileServerLoadUtil(workspaceDataList)
      Dim AtFm_dr As System.Data.DataTable
      AtFm_dr = FileServerLoadUtil.GetAtFmInfoList(LS_ID, LSI_SEQ, EF_YD)

      If Not AtFm_dr Is Nothing Then
        Dim CPT_OFI_NM As String = ""
        ' Only in Work_Temp workspaces is EF_YD passed as the CPT_OFI_NM argument of LawDataAdd;
        ' otherwise that argument is empty.
        If workspaceDataList.LawMainDataType = LawMainDataWorkType.Work_Temp Then
          CPT_OFI_NM = EF_YD
        End If

        '별표,서식
        For Each AtFm_row As System.Data.DataRow In AtFm_dr.Rows
          ' Starting number built from the row's own number fields; the title check below may
          ' replace it.
          Dim byl_no As String = UtilString.getBylNodesc(AtFm_row("BYL_TABLE_YN"), AtFm_row("BYL_NO"), AtFm_row("BYL_CLS_NM"))
          Dim byl_table_yn As String = AtFm_row("BYL_TABLE_YN")

          Dim byl_nm As String = AtFm_row("BYL_NM")
          ' If title parsing fails, the error is only logged and the row keeps its original byl_no
          ' and byl_table_yn.
          Try
            '별표,서식 번호 여러개 있을때 첫번째꺼만 추출
            Dim IndexParserText As String = ""
            Dim OriTextType1 As LawPartType
            Dim OriTextType1S1 As Integer
            Dim OriTextType1S2 As Integer
            ' A "Y" row's title is matched against the form index pattern, and any other row
            ' against the attachment pattern. The first character is dropped only when the
            ' remainder begins with 별지, 서식 or 별표.
            If byl_table_yn = "Y" Then
              IndexParserText = UtilString.getFirstMatch(byl_nm.Trim, "^" & PatternDefined.PTTN_BRC_TYPE3_OPEN & "?" & PatternDefined.DOC_FM_INDEX_SYMBOL_INTEXT)
              If IndexParserText.Trim.Length > 0 AndAlso (IndexParserText.Substring(1).IndexOf("별지") = 0 Or IndexParserText.Substring(1).IndexOf("서식") = 0) Then
                IndexParserText = IndexParserText.Substring(1)
              End If
            Else
              IndexParserText = UtilString.getFirstMatch(byl_nm.Trim, "^" & PatternDefined.PTTN_BRC_TYPE3_OPEN & "?" & PatternDefined.DOC_AT_INDEX_SYMBOL_INTEXT)
              If IndexParserText.Trim.Length > 0 AndAlso IndexParserText.Substring(1).IndexOf("별표") = 0 Then
                IndexParserText = IndexParserText.Substring(1)
              End If
            End If
            If IndexParserText.Trim.Length > 0 Then
              '문서제목
              IndexParser.getIndexInfo(IndexParserText, OriTextType1, OriTextType1S1, OriTextType1S2)

              Dim dATdFM_ROW_SameYn As Boolean = False
              Dim dATdFM_Row_OriTextType1 As LawPartType
              Dim dATdFM_Row_OriTextType1S1 As Integer
              Dim dATdFM_Row_OriTextType1S2 As Integer
              ' The parsed title index is compared with every row's number. The row is renumbered,
              ' and its Y/N flag reset from the parsed type, only when no row in the list has the
              ' same type and both sub-numbers.
              For Each dATdFM_Row As System.Data.DataRow In AtFm_dr.Rows
                Dim new_byl_no As String = UtilString.getBylNodesc(dATdFM_Row("BYL_TABLE_YN"), dATdFM_Row("BYL_NO"), dATdFM_Row("BYL_CLS_NM"))
                IndexParser.getIndexInfo(new_byl_no, dATdFM_Row_OriTextType1, dATdFM_Row_OriTextType1S1, dATdFM_Row_OriTextType1S2)
                If OriTextType1 = dATdFM_Row_OriTextType1 And OriTextType1S1 = dATdFM_Row_OriTextType1S1 And OriTextType1S2 = dATdFM_Row_OriTextType1S2 Then
                  dATdFM_ROW_SameYn = True
                  Exit For
                End If
              Next
              If dATdFM_ROW_SameYn = False Then
                byl_no = IndexParser.getIndexStandardSymbol(OriTextType1, OriTextType1S1, OriTextType1S2)
                ' Structure_At maps to "Y" and every other parsed type maps to "N".
                If OriTextType1 = LawPartType.Structure_At Then
                  byl_table_yn = "Y"
                Else
                  byl_table_yn = "N"
                End If
              End If
            End If
          Catch ex As Exception
            FrameWork.Com.UtilLog.DateLog(ex)
          End Try

          ' Example: "별지 제3호서식" loses every "서식" to become "별지 제3호", then "별지 제" becomes "서식 ",
          ' giving "서식 3호".
          If byl_no.IndexOf("별지 제") = 0 And byl_no.EndsWith("서식") Then
            byl_no = byl_no.Replace("서식", "").Trim
            byl_no = byl_no.Replace("별지 제", "서식 ")
          End If

          ' "Y" entries go to the CurrentLaw_At list; any other value goes to CurrentLaw_Fm.
          Select Case byl_table_yn
            Case "Y"
              ' In test data, the before-path is taken from the FILE_PATH_BEFORE column instead of
              ' LE_SEVER_PATH.
              Dim FILE_PATH_BEFORE As String = AtFm_row("LE_SEVER_PATH") '서버에서 넘어온 별표서식 파일 path
              Dim FILE_PATH As String = AtFm_row("FILE_PATH") '서버에서 넘어온 별표서식 파일 path

              If workspaceDataList.IsTestData = True Then
                FILE_PATH_BEFORE = AtFm_row("FILE_PATH_BEFORE") '서버에서 넘어온 별표서식 파일 path
              End If

              ' ORI_DOC_YN "Y" registers the entry as LoadCOM1 and "N" as NoLoad; any other value
              ' registers nothing for this row.
              Select Case AtFm_row("ORI_DOC_YN")
                Case "Y"
                  LawViewLawViewMainLawData.LawViewLawSubUtil(LawViewType.CurrentLaw_At, Nothing).LawDataAdd(byl_nm, byl_no, True, "", FILE_PATH_BEFORE, FILE_PATH, LawViewDataFileStateType.LoadCOM1, LawViewDataFileType.XML, LawRevPartType.별표서식, CPT_OFI_NM)
                Case "N"
                  LawViewLawViewMainLawData.LawViewLawSubUtil(LawViewType.CurrentLaw_At, Nothing).LawDataAdd(byl_nm, byl_no, True, "", FILE_PATH_BEFORE, FILE_PATH, LawViewDataFileStateType.NoLoad, LawViewDataFileType.XML, LawRevPartType.별표서식, CPT_OFI_NM)
              End Select
              '서식
            Case Else
              Dim FILE_PATH_BEFORE As String = AtFm_row("LE_SEVER_PATH") '서버에서 넘어온 별표서식 파일 path
              Dim FILE_PATH As String = AtFm_row("FILE_PATH") '서버에서 넘어온 별표서식 파일 path

              If workspaceDataList.IsTestData = True Then
                FILE_PATH_BEFORE = AtFm_row("FILE_PATH_BEFORE") '서버에서 넘어온 별표서식 파일 path
              End If

              ' Reads the same BYL_NM column as byl_nm; the Fm list receives that value directly.
              Dim FM_BYL_NM As String = AtFm_row("BYL_NM")

              Select Case AtFm_row("ORI_DOC_YN")
                Case "Y"
                  LawViewLawViewMainLawData.LawViewLawSubUtil(LawViewType.CurrentLaw_Fm, Nothing).LawDataAdd(FM_BYL_NM, byl_no, True, "", FILE_PATH_BEFORE, FILE_PATH, LawViewDataFileStateType.LoadCOM1, LawViewDataFileType.XML, LawRevPartType.별표서식, CPT_OFI_NM)
                Case "N"
                  LawViewLawViewMainLawData.LawViewLawSubUtil(LawViewType.CurrentLaw_Fm, Nothing).LawDataAdd(FM_BYL_NM, byl_no, True, "", FILE_PATH_BEFORE, FILE_PATH, LawViewDataFileStateType.NoLoad, LawViewDataFileType.XML, LawRevPartType.별표서식, CPT_OFI_NM)
              End Select
          End Select
        Next
      End If
    Catch ex1 As System.NullReferenceException

    Catch ex1 As System.Threading.ThreadAbortException
      '스레드가 중단됨 

    Catch ex2 As System.Threading.ThreadInterruptedException
      '스레드가 다른스레드로 부터 중단 

    Catch ex3 As System.Exception
      ' NullReferenceException and thread abort or interrupt exceptions above end the method
      ' silently; only other exceptions show this server message.
      MessageHelper.openMessageBox(ContentsDefined.MESSAGE_ALERT_SERVER_NOT_WORK, ex3)
    End Try
  End Sub

#End Region

End Class
