' Saves the law details entered in this dialog into the shared workspaceDataList document and
' closes the dialog, and can look a law up on the national law information server. The save
' handler runs when the save button is clicked or Enter is pressed in the ANC number box. It
' validates the input, copies name, number, type, revision type and dates into the document, then
' rebuilds the effective date table from the basic date plus the grid rows and swaps it into the
' document's data set. The dialog result tells the caller whether a save happened: OK after
' saving, Cancel from the close button.
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure.View

Partial Public Class frmAnalyzePGInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True whenever no exception escapes the lookup, including when the law's top type has
    ''' no matching search helper and no request is sent. A caught ThreadInterruptedException also
    ''' ends in True. It returns False only after showing a message for a NullReferenceException or
    ''' any other failure.
    ''' </summary>
    Private Function chkLawDatainServer(ByVal inLawName As String, ByVal inLawANCDate As String, ByVal inLawType As LawType) As Boolean
        Dim w_rtn As Boolean

        Dim udt_newANCDate As Date = lawPGUtilComWork.makeDateFormat(inLawANCDate)

        Dim w_lawTopType As LawTopType = UtilContents.getLawTopType(inLawType)

        Dim w_lsClsNm As String = ""
        ' Maps the detailed law type to the class name label sent as LS_CLS_NM. The two decree
        ' types GOOK_BU_RYUNG and CHONG_LI_RYUNG share one label, and any unlisted type sends an
        ' empty label.
        Select Case inLawType
            Case LawType.HEON_BEOP : w_lsClsNm = "헌법"
            Case LawType.BUBRYUNG : w_lsClsNm = "법률"
            Case LawType.DAE_TONG_RYUNG : w_lsClsNm = "대통령령"
            Case LawType.GOOK_BU_RYUNG, LawType.CHONG_LI_RYUNG : w_lsClsNm = "총리령/부령"
            Case LawType.HEONBUP_GI_GWAN_GYU_CHUI : w_lsClsNm = "헌법기관규칙"
            Case LawType.HOON_RYEONG : w_lsClsNm = "훈령"
            Case LawType.YEA_GYU : w_lsClsNm = "예규"
            Case LawType.KONG_GO : w_lsClsNm = "공고"
            Case LawType.GO_SI : w_lsClsNm = "고시"
            Case LawType.JOR_LYE : w_lsClsNm = "조례"
            Case LawType.GYU_CHUI : w_lsClsNm = "규칙"
            Case Else : w_lsClsNm = ""
        End Select

        Try
            Dim w_httpWebHelper As HttpWebHelper = Nothing

            ' Each of the three top types picks its own helper type on the same server; for any
            ' other top type the helper stays Nothing and the request block below is skipped.
            Select Case w_lawTopType
                Case LawTopType.BUBRYUNG
                    w_httpWebHelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.LawSearch, _
                                                      HttpWebHelper.HttpWebServerType.국가법령정보센터)
                Case LawTopType.BUNGYUNG
                    w_httpWebHelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.관련기관명령, _
                                                      HttpWebHelper.HttpWebServerType.국가법령정보센터)
                Case LawTopType.BUBRIK
                    w_httpWebHelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.행정규칙, _
                                                      HttpWebHelper.HttpWebServerType.국가법령정보센터)
            End Select

            If Not w_httpWebHelper Is Nothing Then
                w_httpWebHelper.WebParameter.Add("LS_CLS_NM", w_lsClsNm)
                w_httpWebHelper.WebParameter.Add("LAW_NAME", inLawName)
                ' The server takes the date as yyyyMMdd, so an ANC date of 1 March 2015 is sent as
                ' 20150301.
                w_httpWebHelper.WebParameter.Add("ANC_YD", udt_newANCDate.ToString("yyyyMMdd"))

                Dim dt_ResultSet As DataTable = w_httpWebHelper.HttpWebRequest()
            End If
        Catch tai As Threading.ThreadAbortException
            ' 스레드 중단 타임아웃 발생시
        Catch tii As Threading.ThreadInterruptedException
            ' 크롤링 작업 간에 다른 스레드에 의한 작업중단요청시 
        Catch nre As NullReferenceException
            ' 응답받는 XML문서의 형태가 예상과 다를 경우
            MessageHelper.openMessageBox("검색 결과가 없습니다.")
            Return w_rtn
        Catch ex As Exception
            MessageHelper.openMessageBox(ContentsDefined.MESSAGE_ALERT_SERVER_NOT_WORK, ex)
            Return w_rtn
        End Try

        w_rtn = True
        Return w_rtn
    End Function

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try

            Dim udr_basicYd As DataRow

            Dim udt_basicYd As DataTable
            Dim lawsub_type As ComboBoxData

            ' When validation fails, nothing in the document is changed.
            If Not valueCheck() Then Exit Sub

            workspaceDataList.LawViewMainLawDataList.LawName = UtilString.TrimAll(txt_lawName.Text)
            workspaceDataList.LawViewMainLawDataList.LawANCNO = UtilString.TrimAll(txt_ancNo.Text)

            lawsub_type = cb_lawSubType.SelectedItem
            ' With no sub type selected, the current law type is kept, but its top type is still
            ' recomputed from it so the two stay consistent.
            If lawsub_type Is Nothing Then
                workspaceDataList.LawViewMainLawDataList.LawType = workspaceDataList.LawViewMainLawDataList.LawType
                workspaceDataList.LawViewMainLawDataList.LawTopType = UtilContents.getLawTopType(workspaceDataList.LawViewMainLawDataList.LawType)
            Else
                workspaceDataList.LawViewMainLawDataList.LawType = CType(lawsub_type.Data, LawType)
                workspaceDataList.LawViewMainLawDataList.LawTopType = UtilContents.getLawTopType(CType(lawsub_type.Data, LawType))
            End If

            workspaceDataList.LawViewMainLawDataList.LawRevType = CType(rd_RRevType.EditValue, LawRevType)

            ' This test must run before the next line overwrites the effective date: the ANC date
            ' is copied from the picker only while the document has no effective date yet. Both
            ' dates are stored in a form such as 2015. 3. 1.
            If workspaceDataList.LawViewMainLawDataList.LawEFDate = "" Then workspaceDataList.LawViewMainLawDataList.LawANCDate = lawPGUtilComWork.makeDateFormat(UtilString.TrimAll(dt_ancYd.Text)).ToString("yyyy. M. d.")
            workspaceDataList.LawViewMainLawDataList.LawEFDate = lawPGUtilComWork.makeDateFormat(dt_basicEfYd.Text).ToString("yyyy. M. d.")

            ' Clone copies the columns but no rows, so the new table keeps the stored table's
            ' schema and name.
            udt_basicYd = workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.EFYD).Clone()
            ' The effective date table is rebuilt from scratch in a copy, with the basic date row
            ' added before the grid rows.
            udt_basicYd.Clear()
            udr_basicYd = udt_basicYd.NewRow
            udr_basicYd("JOMUN") = UtilContents.LAW_LIST_EFYD_NAME_BASIC
            udr_basicYd("DATE") = workspaceDataList.LawViewMainLawDataList.LawEFDate
            udr_basicYd("BASIC_YN") = "Y"
            udr_basicYd("DATE_TYPE") = basic_date_type
            udr_basicYd("CONDITION_DATE") = basic_condition_date
            ' EF_YD_ORI holds the date as yyyyMMdd so that a plain string sort gives date order.
            udr_basicYd("EF_YD_ORI") = lawPGUtilComWork.makeDateFormat(workspaceDataList.LawViewMainLawDataList.LawEFDate).ToString("yyyyMMdd")
            udt_basicYd.Rows.Add(udr_basicYd)

            dt_etcEfydList = gc_etcEfydList.DataSource
            Dim udt_reg As String
            Dim udr_etcEfYdList As DataRow
            Dim udr_newEtcEfYd As DataRow
            ' Grid columns are read by position: 0 is the date text, 1 the article, 2 the basic
            ' flag, 3 the date type and 4 the condition date.
            For li_idx As Integer = 0 To dt_etcEfydList.Rows.Count - 1
                udr_etcEfYdList = dt_etcEfydList.Rows(li_idx)
                udt_reg = udr_etcEfYdList(0)
                ' Keeps the text up to and including its last period, so 2015. 3. 1. followed by
                ' other text becomes 2015. 3. 1. before it is parsed.
                udt_reg = udt_reg.Substring(0, udt_reg.LastIndexOf(".") + 1)
                udr_newEtcEfYd = udt_basicYd.NewRow()
                udr_newEtcEfYd("JOMUN") = udr_etcEfYdList(1)
                udr_newEtcEfYd("DATE") = lawPGUtilComWork.makeDateFormat(udt_reg).ToString("yyyy. M. d.")
                udr_newEtcEfYd("BASIC_YN") = udr_etcEfYdList(2)
                udr_newEtcEfYd("DATE_TYPE") = udr_etcEfYdList(3)
                udr_newEtcEfYd("CONDITION_DATE") = udr_etcEfYdList(4)
                udr_newEtcEfYd("EF_YD_ORI") = lawPGUtilComWork.makeDateFormat(udt_reg).ToString("yyyyMMdd")
                udt_basicYd.Rows.Add(udr_newEtcEfYd)
            Next

            ' Sorting by EF_YD_ORI places the basic row among the grid rows by date, for example
            ' 20150101 before 20150301. ToTable keeps the source table name, which the next two
            ' lines rely on.
            Dim dv As New DataView(udt_basicYd) : dv.Sort = "EF_YD_ORI asc" : udt_basicYd = dv.ToTable()
            ' The old table is removed before the new one is added because a DataSet cannot hold
            ' two tables with the same name.
            workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataSet.Tables.Remove(udt_basicYd.TableName)
            workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataSet.Tables.Add(udt_basicYd)

            ' OK is set before Close so that the code that showed the dialog sees a completed
            ' save.
            DialogResult = DialogResult.OK

            Close()
        Catch ex As Exception
            ' On error the dialog stays open without a result. Fields set before the error remain
            ' in the document; the effective date table is kept as it was.
            UtilLog.DateLog(ex)
            MessageHelper.openMessageBox(ex.Message)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Cancel tells the caller nothing was saved; the document is left untouched.
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub TextAncNo_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_ancNo.KeyUp
        ' Enter runs the same save path as the button, including validation.
        If e.KeyCode = Keys.Enter Then btnSave_Click(sender, e)
    End Sub

    Private Sub dt_ancYd_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dt_ancYd.EditValueChanged
        updateEfDateList()
    End Sub
End Class
