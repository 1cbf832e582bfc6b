' Builds a legislative notice (입법예고문) document and shows it in the fw_HwpEdit editor, where the
' user can save or print it. Init or SetMetaData prepares it: if no main law data came through the
' constructor, each loads it from the workspace, briefly puts the stored HWP data into the editor
' to capture its content and its non-empty text lines, then clears the editor. Those lines go to a
' PGDocumentFactory, whose document object holds the state the later methods use. SetMetaData also
' fills metadata, defaults the date and calls UpdateField to copy the result into the editor. Both
' save paths read AncInfo from that document, so a setup method must run first.
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Com
Imports LawEditor.Util.Com
Public Class frmFWN

    Public txtLawContent As String
    ''' <summary>
    ''' Set by each save path to "입법예고문_" followed by the document's AncInfo; ".hwpx" is appended
    ''' only for the dialog's file name.
    ''' </summary>
    Public saveFileName As String

    ''' <summary>
    ''' When the constructor already set this, Init and SetMetaData skip the loading step, so
    ''' _PlanAllTexts keeps its earlier value, which is Nothing on a first call.
    ''' </summary>
    Private Property MainLawData As LawViewMainLawData
    ''' <summary>
    ''' Non-empty text lines of the original source document, passed to the document factory.
    ''' </summary>
    Private _PlanAllTexts() As String
    Private _PlanAllHwpData As String
    ''' <summary>
    ''' Replaced on every Init or SetMetaData call, so the last call decides what the save, print
    ''' and update steps work on.
    ''' </summary>
    Private _FWDocument As IPGDocumentUtil
    Private _FWDocumentFactory As PGDocumentFactory

    Public Sub New(Optional _MainLawData As LawViewMainLawData = Nothing)
        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()
        ' InitializeComponent()를 호출한 다음 초기화 코드를 추가하세요.
        If _MainLawData IsNot Nothing Then Me.MainLawData = _MainLawData
    End Sub


    Public Sub Init(ByVal _RevCoreData As RevCoreData)

        Try

            If _RevCoreData IsNot Nothing Then

                If Me.MainLawData Is Nothing Then

                    Me.MainLawData = _RevCoreData.workspaceDataList.LawViewMainLawDataList

                    fw_HwpEdit.SetData(Me.MainLawData.LawViewLawSubUtil(LawViewType.NOLAW).GetLawData().LawViewHwpData(LawWorkDetType.최초입법예고전문).HwpData)
                    _PlanAllHwpData = fw_HwpEdit.UtilHwp.GetData
                    ' CR, LF and CRLF all act as separators and empty pieces are dropped, so "A"
                    ' CRLF CRLF "B" gives {"A", "B"} and empty text gives an empty array.
                    _PlanAllTexts = fw_HwpEdit.UtilHwp.GetText.Split({Char.ConvertFromUtf32(13), Char.ConvertFromUtf32(10), vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                    ' The editor was only staging the source to read it back, so it is cleared
                    ' before the generated document is shown.
                    fw_HwpEdit.UtilHwp.Clear()

                End If

                _FWDocumentFactory = New PGDocumentFactory(_RevCoreData, _PlanAllTexts)
                _FWDocument = _FWDocumentFactory.GetPGDocument

                'hwpctrl ..
                _FWDocument.HwpLawPlanType = Me.MainLawData.LawContentPlanType
                ' The plan type is assigned before InitContents so the contents are built with it.
                _FWDocument.InitContents(_RevCoreData)

            End If

        Catch ex As Exception
            UtilLog.DateLog(ex)
            ' Logged and then rethrown, so the caller still sees the failure.
            Throw ex
        End Try

    End Sub


    Private Sub UpdateField()
        Try

            _FWDocument.HwpLawPlanType = Me.MainLawData.LawContentPlanType
            _FWDocument.UpdateField(True, True)
            _FWDocument.SetFWLawTitleInfo()

            '집행부로부터 받은 입법예고문의 TOC수정시, 해당 내용으로 바로 입법예고문 업데이트되도록 수정
            _FWDocument.PgHwpCtrl.UtilHwp.SelectAll()

            ' Copies the generated document from the document object's own control into the
            ' visible editor.
            fw_HwpEdit.UtilHwp.SetData(_FWDocument.PgHwpCtrl.UtilHwp.GetData)

            fw_HwpEdit.UtilHwp.ShowPaperLayout()

        Catch ex As Exception
            UtilLog.DateLog(ex)
            Throw ex
        Finally
            ' Runs even when an update step throws, so the loading indicator closes and the editor
            ' is shown either way.
            LoadingHelper.LoadingClose()
            fw_HwpEdit.Visible = True
        End Try

    End Sub

    Public Sub SetMetaData(ByVal _RevCoreData As RevCoreData)
        Try
            If Me.MainLawData Is Nothing Then

                Me.MainLawData = _RevCoreData.workspaceDataList.LawViewMainLawDataList

                fw_HwpEdit.SetData(Me.MainLawData.LawViewLawSubUtil(LawViewType.NOLAW).GetLawData().LawViewHwpData(LawWorkDetType.최초입법예고전문).HwpData, False)
                _PlanAllHwpData = fw_HwpEdit.UtilHwp.GetData
                _PlanAllTexts = fw_HwpEdit.UtilHwp.GetText.Split({Char.ConvertFromUtf32(13), Char.ConvertFromUtf32(10), vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                fw_HwpEdit.UtilHwp.Clear()

            End If

            _FWDocumentFactory = New PGDocumentFactory(_RevCoreData, _PlanAllTexts)
            _FWDocument = _FWDocumentFactory.GetFWDocumentUtil()

            'hwpctrl ..
            _FWDocument.InitContents(_RevCoreData)

            _FWDocument.SetMetaData(_RevCoreData, "", "")

            ' A missing or empty date falls back to today's date; the time part is midnight before
            ' it is turned into text.
            If _FWDocument.LawAncSchDate = Nothing OrElse _FWDocument.LawAncSchDate.ToString.Length = 0 Then
                Dim _today As New DateTime
                _today = DateTime.Now()
                _FWDocument.LawAncSchDate = _today.Date.ToString
            End If

            ' Runs last, after contents and metadata are set, so the fields reflect them.
            UpdateField()

        Catch ex As Exception
            UtilLog.DateLog(ex)
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Offers to save before the form closes; no answer cancels the close, and unlike the save
    ''' button it sets no summary info.
    ''' </summary>
    Private Sub frmFW_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim message = "입법예고문을 저장하시겠습니까?"
        If MessageHelper.openMessageYesNo(message, "입법예고문") = System.Windows.Forms.DialogResult.Yes Then
            saveFileName = "입법예고문_" + Me._FWDocument.AncInfo.ToString
            Me.SaveFileDialog1.Title = "입법예고문 저장"
            Me.SaveFileDialog1.FileName = Me.saveFileName + ".hwpx"
            Me.SaveFileDialog1.Filter = UtilUI.FilterString(UtilUI.FilterType.Hwpx)
            Dim saveResult = Me.SaveFileDialog1.ShowDialog()

            ' Saves only when the dialog returns OK with a non-empty file name.
            If saveResult = System.Windows.Forms.DialogResult.OK AndAlso Me.SaveFileDialog1.FileName <> "" Then
                Me.fw_HwpEdit.UtilHwp.SaveAs(Me.SaveFileDialog1.FileName)
            End If
        End If
    End Sub

    Private Sub frmFW_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btn_fileSave_Click(sender As Object, e As EventArgs) Handles btn_fileSave.Click
        Dim message = "입법예고문을 저장하시겠습니까?"
        If MessageHelper.openMessageYesNo(message, "입법예고문") = System.Windows.Forms.DialogResult.Yes Then
            saveFileName = "입법예고문_" + Me._FWDocument.AncInfo.ToString
            Me.SaveFileDialog1.Title = "입법예고문 저장"
            Me.SaveFileDialog1.FileName = Me.saveFileName + ".hwpx"
            Me.SaveFileDialog1.Filter = UtilUI.FilterString(UtilUI.FilterType.Hwpx)
            Dim saveResult = Me.SaveFileDialog1.ShowDialog()

            If saveResult = System.Windows.Forms.DialogResult.OK AndAlso Me.SaveFileDialog1.FileName <> "" Then
                '한글 문서 메타데이터 설정
                Me.fw_HwpEdit.UtilHwp.SetSummaryInfo("입법예고문", MainLawData.LawName, LawEditorProgramInfo.LawUserInfo)
                ' The summary info set just above goes into the saved file.
                Me.fw_HwpEdit.UtilHwp.SaveAs(Me.SaveFileDialog1.FileName)
            End If
        End If
    End Sub

    Private Sub btn_print_Click(sender As Object, e As EventArgs) Handles btn_print.Click
        fw_HwpEdit.UtilHwp.print()
    End Sub
End Class
