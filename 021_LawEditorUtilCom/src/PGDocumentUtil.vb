' Gathers the metadata for a law revision document and writes part of it into a document template
' through LEHwpEdit controls. InitContents stores a RevCoreData and loads the law name, the
' department list and the serialized plan data into the plan control, whose text is then split
' into lines. GetLawInfoByLawName and SetMetaData fill the top type, the sub type and the revision
' type through web lookups and plan-text parsing. GetPgDocPath and GetFwDocTmpFile pick a template
' from those types, and UpdateField opens it. UpdateMinisterDeptInfo then writes minister rows
' into it. All steps share the private fields below, so each setup step has to run before the
' steps that read what it sets.
Imports LawEditor
Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Com.UtilWinFrm
Imports LawEditor.Biz
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.Com.UtilContents
Imports LawEditor.FrameWork.Com.UtilWinFrm.FormDocForm
Imports LawEditor.FrameWork.Resource
Imports LawEditor.Biz.Structure.View
Imports System.Text.RegularExpressions

''' <summary>
''' Base class for the document utilities behind IPGDocumentUtil. SetMetaData, UpdateField and
''' UpdateMinisterDeptInfo are Overridable so derived classes can extend them. The other members
''' work on the shared fields directly.
''' </summary>
Public MustInherit Class PGDocumentUtil
    Implements IPGDocumentUtil
#Region "공통 속성"
    ''' <summary>
    ''' Holds revCoreData.workspaceDataList and is set only in InitBasicPlanInfo.
    ''' </summary>
    Private _LawVMainList As LawViewMainList
    ''' <summary>
    ''' Comes either from the constructor or from InitBasicPlanInfo, which overwrites it.
    ''' SetMetaData, GetPlanHwpData and UpdateField dereference it, so it must be set before they
    ''' run.
    ''' </summary>
    Private _LawVMainListData As LawViewMainLawData = Nothing
    ''' <summary>
    ''' Used as the LS_NM parameter in GetLawInfoByLawName. It is written by LawTitle, by
    ''' InitBasicPlanInfo and by the RevTitleDesc setter.
    ''' </summary>
    Private _LawTitle As String = ""
    Private _RevTitleDesc As String = ""
    ''' <summary>
    ''' Set by whichever lookup in GetLawInfoByLawName returns rows first, and read by GetPgDocPath
    ''' and GetFwDocTmpFile.
    ''' </summary>
    Private _LawTypeTop As LawEditor.FrameWork.Com.LawTopType
    Private _LawTypeSub As LawEditor.FrameWork.Com.LawType
    ''' <summary>
    ''' Only the LawTypeSubDesc setter writes this field. The getter rebuilds its text from
    ''' _LawTypeSub instead of returning it.
    ''' </summary>
    Private _LawTypeSubDesc As String = ""
    Private _RevisionType As LawEditor.FrameWork.Com.LawRevType

    '조정모음에서 직접 설정을 위해 추가 173
    Friend _RevPlanCoreData As RevCoreData
#Region "제개정문 파악변수"
    ''' <summary>
    ''' Stored by the string overload of SetMetaData.
    ''' </summary>
    Private _GZT_SEQ As String = ""
    Private _ministerDeptDesc As String = ""
    ''' <summary>
    ''' Filled by parseLawTypeDesc in the plan-text fallback of GetLawInfoByLawName. The
    ''' LawTypeSubDesc getter combines it with the sub type.
    ''' </summary>
    Private _DeptDesc As String = ""
    ''' <summary>
    ''' A comma-separated list of department names, taken from cptOfiNm or from getPlanDeptDesc. It
    ''' is the ORG_NM query in GetRepDeptName and the third part of AncInfo.
    ''' </summary>
    Private _DeptDescList As String = ""
    ''' <summary>
    ''' Holds the whole line that GetAncInfo matched. LawAncSchDate reformats it on read.
    ''' </summary>
    Private _LawAncSchDate As String = ""
    ''' <summary>
    ''' Holds only the text captured between "제" and "호", without those markers. AncInfo puts the
    ''' markers back.
    ''' </summary>
    Private _LawAncSchNo As String = ""

    ''' <summary>
    ''' InitBasicPlanInfo stores the trimmed plan text here, and the AllPlanText getter replaces it
    ''' with a fresh untrimmed read. AllPlanTextList and the fallback in GetLawInfoByLawName split
    ''' whatever value is current.
    ''' </summary>
    Private _AllPlanText As String = ""
    ''' <summary>
    ''' Stays Nothing until a non-empty plan text has been split.
    ''' </summary>
    Private _AllPlanTextList() As String
    ''' <summary>
    ''' Refreshed only by the AllPGText getter. GetAncInfo checks this field before it reads the
    ''' property.
    ''' </summary>
    Private _AllPGText As String = ""
#End Region
#End Region
#Region "class variable"
    Private _revCoreData As RevCoreData = Nothing
    ''' <summary>
    ''' Assigned only when one of the three lookups in GetLawInfoByLawName succeeds.
    ''' </summary>
    Private _lstLawInfo As PGDocumentLawInfo
    ' 파일 문서 파일중 법령문서 만든파일
    Private _planHwpCtrl As LEHwpEdit
    ''' <summary>
    ''' Created lazily in UpdateField, which opens the template into it. AllPGText reads it.
    ''' </summary>
    Private _pgHwpCtrl As LawEditor.FrameWork.HwpControl.LEHwpEdit '파일 HWP
    ''' <summary>
    ''' Serialized plan document data. InitBasicPlanInfo, SetMetaData and GetPlanHwpData each
    ''' overwrite it.
    ''' </summary>
    Private _planHwpData As String = ""

    ''' <summary>
    ''' Chooses which stored plan variant GetPlanHwpData returns. The default is GovInit, which
    ''' reads from the plan control.
    ''' </summary>
    Private _HwpLawPlanType As LawContentPlanType = LawContentPlanType.GovInit
    ''' <summary>
    ''' Rebuilt on every UpdateField call from the title, the types and the plan type current at
    ''' that moment.
    ''' </summary>
    Friend _HwpLawReviedPlan As HwpRevisedLawPlan


    ''' <summary>
    ''' One PlanItem per document section. Each is created with the instance, so it is never Nothing
    ''' when derived code first reaches it.
    ''' </summary>
    Friend _AllHwpData As New PlanItem
    Friend _AssHeadHwpData As New PlanItem
    Friend _TitleHwpData As New PlanItem
    Friend _BodyHwpData As New PlanItem
    Friend _BodyreasonHwpData As New PlanItem
    Friend _BodyreasonPGHwpData As New PlanItem
    Friend _BodySummaryHwpData As New PlanItem
    Friend _BodySuggestHwpData As New PlanItem
    Friend _CommandStHwpData As New PlanItem
    Friend _CommandHwpData As New PlanItem
    Friend _CommandEntHwpData As New PlanItem
    Friend _CommandAllChgHwpData As New PlanItem
    Friend _AppendixHwpData As New PlanItem
    Friend _AppendixCmdHwpData As New PlanItem
    Friend _AttachedHwpData As New PlanItem
    Friend _AttachedEtcHwpData As New PlanItem
    Friend _AttachedTableHwpData As New PlanItem
    Friend _AttachedFormHwpData As New PlanItem
    Friend _AttachedFormEtcHwpData As New PlanItem
    Friend _CompareHwpData As New PlanItem
    Friend _CompareEmp As New PlanItem
    Friend _TailHwpData As New PlanItem
    Friend _AssTailHwpData As New PlanItem
    Friend _NoneHwpData As New PlanItem
#End Region

    ''' <summary>
    ''' The plan control is always created here. The main data is stored only when it is given.
    ''' Without it, InitContents must supply the data before any member that reads _LawVMainListData
    ''' is called.
    ''' </summary>
    Public Sub New(Optional ByVal MainLawData As LawViewMainLawData = Nothing)
        Try
            Me._planHwpCtrl = New LEHwpEdit
            If MainLawData IsNot Nothing Then
                Me._LawVMainListData = New LawViewMainLawData
                Me._LawVMainListData = MainLawData


            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#Region "init contents"

    ''' <summary>
    ''' Stores revCoreData only when it is given. Calling with Nothing re-runs InitBasicPlanInfo
    ''' with whatever core data was stored earlier, and does nothing if none was ever stored.
    ''' </summary>
    Public Overloads Sub InitContents(Optional ByVal revCoreData As RevCoreData = Nothing) Implements IPGDocumentUtil.InitContents
        Try
            If revCoreData IsNot Nothing Then
                Me._revCoreData = New RevCoreData()
                Me._revCoreData = revCoreData

            End If

            Me.InitBasicPlanInfo()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    '법령명,부서',법령종류대상을 설정
    Private Overloads Sub InitBasicPlanInfo()
        ' Without core data there is nothing to read, so every field keeps its previous value.
        If Me._revCoreData Is Nothing Then Exit Sub

        Try
            ' Replaces any main data passed to the constructor. The property named
            ' LawViewMainLawDataList holds a single LawViewMainLawData.
            Me._LawVMainList = Me._revCoreData.workspaceDataList
            Me._LawVMainListData = Me._LawVMainList.LawViewMainLawDataList


            ' 부서정보 추출
            If Me._revCoreData.cptOfiNm.ToString.Trim.Length > 0 Then Me.DeptDescList = Me._revCoreData.cptOfiNm.ToString.Trim


            ' 법령제목
            If Me._revCoreData.workspaceDataList.LawViewMainLawDataList.LawName.Trim.Length > 0 Then Me.LawTitle = Me._revCoreData.workspaceDataList.LawViewMainLawDataList.LawName.Trim.ToString


            If Not Me._LawVMainListData Is Nothing Then
                '계획서 추출
                Me._planHwpData = Me._LawVMainListData.LawViewLawSubUtil(LawViewType.orgData, Nothing).GetLawData("").LawViewHwpData.Item(LawWorkDetType.RevisedLawPlan).HwpData

            End If

            '계획서 문자열데이터 생성
            If Me._planHwpData.Trim.Length > 0 Then Me.PlanHwpCtrl.SetData(Me._planHwpData, False)


            '계획서 문자열데이터 생성
            If Not Me._planHwpCtrl Is Nothing Then
                ' When the control yields no text, _AllPlanText keeps its previous value instead
                ' of becoming empty.
                If Me._planHwpCtrl.UtilHwp.GetText(False).Trim.Length > 0 Then
                    Me._AllPlanText = Me._planHwpCtrl.UtilHwp.GetText(False).Trim
                End If
            End If


            If Me._AllPlanText.Trim.Length > 0 Then
                ' Empty lines are dropped, so each entry is a non-empty line. getPlanDeptDesc
                ' expects this form.
                Me._AllPlanTextList = Me._AllPlanText.Split(SymbolDefined.NEWLINE_SEPERATE_SYMBOL, StringSplitOptions.RemoveEmptyEntries)
            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    '법령대표부서, 부서장 , 직위반환
    Friend Function GetRepDeptName(ByRef ObjLawInfo As PGDocumentLawInfo) As Boolean
        Dim blnRep As Boolean
        Try
            Dim dtResult As DataTable
            ' Because ObjLawInfo is ByRef, a new object created here is handed back to the caller.
            If ObjLawInfo Is Nothing Then ObjLawInfo = New PGDocumentLawInfo
            ' newObj refers to the same object, so writes through it reach the caller. Clearing it
            ' later only drops this alias.
            Dim newObj As PGDocumentLawInfo = ObjLawInfo
            If (Me._DeptDescList IsNot Nothing AndAlso Me._DeptDescList.Trim.Length > 0) Then

                Dim httpWeb As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.SelectListOrgListByOrgNmParse, HttpWebHelper.HttpWebServerType.ApiEdit)
                httpWeb.WebParameter.Add("ORG_NM", Me._DeptDescList.Trim)
                dtResult = httpWeb.HttpWebRequest

                If Not dtResult Is Nothing Then
                    For Each dRow As DataRow In dtResult.Rows
                        newObj.RP_ORG_NM = dRow.Item("RP_ORG_NM").ToString.Trim
                        newObj.ORG_REP_NM = dRow.Item("ORG_REP_NM").ToString.Trim
                        newObj.ORG_TITLE = dRow.Item("ORG_TITLE").ToString.Trim

                    Next
                    blnRep = True
                Else
                    blnRep = False

                End If
            Else
                blnRep = False
            End If
            ' Blanking on failure means a failed call never leaves values from an earlier lookup
            ' in the object.
            If blnRep = False Then
                With newObj
                    .RP_ORG_NM = ""
                    .ORG_REP_NM = ""
                    .ORG_TITLE = ""
                End With


            End If
            newObj = Nothing

        Catch ex As Exception
            Throw ex
        End Try

        Return blnRep
    End Function
    ''' <summary>
    ''' Uses the SelectListOrgListByOrgNm lookup and reads only the first row. When no row comes
    ''' back, title and name are left untouched, so callers should pass in initialised values. The
    ''' request runs before the Try block.
    ''' </summary>
    Friend Sub GetRepTilteNName(ByVal org_nm As String, ByRef title As String, ByRef name As String)
        Dim httpWebSvc4ApZip As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.SelectListOrgListByOrgNm, HttpWebHelper.HttpWebServerType.ApiEdit)
        httpWebSvc4ApZip.WebParameter.Add("ORG_NM", org_nm)

        Dim json_string As DataTable = httpWebSvc4ApZip.HttpWebRequest
        Try
            '처리
            If Not json_string Is Nothing AndAlso json_string.Rows IsNot Nothing AndAlso json_string.Rows.Count > 0 Then
                title = json_string.Rows(0).Item("ORG_TITLE")
                name = json_string.Rows(0).Item("ORG_REP_NM")
            End If
        Catch ex As Exception
            Throw ex
        Finally
            httpWebSvc4ApZip = Nothing
            json_string = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Same lookup and first-row rule as GetRepTilteNName. This overload clears both outputs when
    ''' no row is found, and it returns True whenever the request completes without an exception.
    ''' </summary>
    Friend Function GetRepDeptName(ByVal _Org_Nm As String, ByRef _Title As String, ByRef _Name As String) As Boolean


        Try

            Dim httpWebSvc4ApZip As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.SelectListOrgListByOrgNm, HttpWebHelper.HttpWebServerType.ApiEdit)
            httpWebSvc4ApZip.WebParameter.Add("ORG_NM", _Org_Nm)

            Dim json_string As DataTable = httpWebSvc4ApZip.HttpWebRequest

            '처리
            If Not json_string Is Nothing AndAlso json_string.Rows IsNot Nothing AndAlso json_string.Rows.Count > 0 Then
                _Title = json_string.Rows(0).Item("ORG_TITLE")
                _Name = json_string.Rows(0).Item("ORG_REP_NM")
            Else
                _Title = ""
                _Name = ""
            End If
            Return True
        Catch ex As Exception
            Throw ex
        End Try

    End Function


    ''' <summary>
    ''' Uses the parse lookup and takes the first row whose RP_ORG_NM ends with "부". If no row
    ''' matches, all three outputs keep what the caller passed in. UpdateMinisterDeptInfo uses this
    ''' overload to find the ministry over an organisation whose name does not end with "부".
    ''' </summary>
    Friend Function GetRepDeptName(ByVal officeName As String, ByRef repDeptName As String, ByRef ministerRepTitle As String, ByRef regPersionName As String)
        Dim httpwebSvc As HttpWebHelper
        Dim json_string As DataTable
        Try
            httpwebSvc = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.SelectListOrgListByOrgNmParse, HttpWebHelper.HttpWebServerType.ApiEdit)
            httpwebSvc.WebParameter.Add("ORG_NM", officeName.Trim)
            json_string = httpwebSvc.HttpWebRequest
            If Not json_string Is Nothing Then
                For Each dr As DataRow In json_string.Rows
                    If dr.Item("RP_ORG_NM") IsNot Nothing AndAlso dr.Item("RP_ORG_NM").ToString.Trim.EndsWith("부") Then
                        repDeptName = dr.Item("RP_ORG_NM")
                        regPersionName = dr.Item("ORG_REP_NM")
                        ministerRepTitle = dr.Item("ORG_TITLE")
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            Throw ex
        Finally
            httpwebSvc = Nothing
            json_string = Nothing
        End Try
    End Function

    ''' <summary>
    ''' 원문서의 대표부처를 추출
    ''' </summary>
    ''' <param name="allPlanTextList"></param>
    ''' <returns></returns> 
    Friend Function getPlanDeptDesc(allPlanTextList() As String) As String
        Dim strPlanDeptDesc As String = ""
        Try
            For Each sTemp As String In allPlanTextList
                Dim nDeptDesc As String = ""
                ' removeBlank is applied before each keyword test, so a keyword written with
                ' spaces inside it still matches. The regexes below allow that whitespace when
                ' locating the cut.
                If UtilString.removeBlank(sTemp).IndexOf("국무총리") < 0 Then

                    If UtilString.removeBlank(sTemp).IndexOf("소관") >= 0 Then
                        nDeptDesc = sTemp.Substring(0, Regex.Match(sTemp, "소\s*관").Index).Replace("(", "").Replace(")", "").Trim
                    ElseIf UtilString.removeBlank(sTemp).IndexOf("장관") >= 0 Then
                        nDeptDesc = sTemp.Substring(0, Regex.Match(sTemp, "장\s*관").Index).Replace("(", "").Replace(")", "").Trim
                    End If
                End If

                ' When " 및 " or " 겸 " appears after position 0, only the part after the last
                ' listed name is kept. The offset 3 is the length of the separator. For example,
                ' "가부 및 나부" finds the separator at index 2, and the substring from 5 gives "나부".
                If nDeptDesc.IndexOf(" 및 ") > 0 Then
                    nDeptDesc = nDeptDesc.Substring(nDeptDesc.IndexOf(" 및 ") + 3).Trim
                ElseIf nDeptDesc.IndexOf(" 겸 ") > 0 Then
                    nDeptDesc = nDeptDesc.Substring(nDeptDesc.IndexOf(" 겸 ") + 3).Trim

                End If
                If nDeptDesc.Trim.Length > 0 Then
                    If strPlanDeptDesc.Trim.Length > 0 Then strPlanDeptDesc = strPlanDeptDesc.Trim & ","
                    strPlanDeptDesc &= nDeptDesc
                End If
                If UtilString.removeBlank(sTemp).IndexOf("제출연월일") >= 0 Or UtilString.removeBlank(sTemp).IndexOf("제출년월일") >= 0 Then Exit For
            Next

        Catch ex As Exception
            Throw ex
        End Try

        ' A result containing the placeholder "○○" or "법제처" is discarded entirely, so the caller
        ' falls back to its existing department list.
        If strPlanDeptDesc.IndexOf("○○") >= 0 Or strPlanDeptDesc.IndexOf("법제처") >= 0 Then strPlanDeptDesc = ""

        Return strPlanDeptDesc
    End Function

    ''' <summary>
    ''' Two-character names always get five spaces between the characters, whatever blankCount is.
    ''' Three-character names get blankCount spaces after each character, and the trailing spaces
    ''' are trimmed, so "ABC" with 2 gives "A  B  C". Names of any other length come back trimmed
    ''' and otherwise unchanged. A blankCount below 2 still gives one space.
    ''' </summary>
    Friend Function SetPersonNameBlank(strName As String, Optional ByVal blankCount As Integer = 1, Optional ByVal blnClearInBlank As Boolean = True) As String
        Dim strBlank = " "
        Dim i As Integer
        Dim j As Integer
        Try
            For i = 1 To blankCount - 1
                strBlank = strBlank & " "
            Next
            If blnClearInBlank Then
                ' Blanks are removed first so that a name written as "A B" counts as two
                ' characters.
                strName = UtilString.removeBlank(strName)
            End If
            Select Case strName.Length
                Case 2

                    Return strName.Substring(0, 1) & "     " & strName.Substring(1, 1)



                Case 3
                    Dim rtResult As String = ""
                    For j = 1 To Len(strName)
                        rtResult = rtResult & Mid(strName, j, 1) & strBlank

                    Next
                    strName = rtResult.Trim
            End Select
        Catch ex As Exception
            Throw ex
        End Try


        Return strName.Trim
    End Function
#End Region


#Region "계획서에서 비교대상법령 정보 추출"

    ''' <summary>
    ''' GovInit, and any unlisted plan type, read the current contents of the plan control, so edits
    ''' loaded into it are reflected. The assembly and committee types read the stored HwpData_assG,
    ''' HwpData_assC or HwpData_cou variants. The result is also cached in _planHwpData.
    ''' </summary>
    Friend Function GetPlanHwpData() As String
        Try
            Select Case Me._HwpLawPlanType
                Case LawContentPlanType.GovInit

                    Me._planHwpData = Me.PlanHwpCtrl.UtilHwp.GetData(False)

                Case LawContentPlanType.AssInit
                    Me._planHwpData = Me._LawVMainListData.LawViewLawSubUtil(LawViewType.orgData, Nothing).GetLawData("").LawViewHwpData.Item(LawWorkDetType.RevisedLawPlan).HwpData_assG

                Case LawContentPlanType.AssCor
                    Me._planHwpData = Me._LawVMainListData.LawViewLawSubUtil(LawViewType.orgData, Nothing).GetLawData("").LawViewHwpData.Item(LawWorkDetType.RevisedLawPlan).HwpData_assC
                Case LawContentPlanType.GouCor
                    Me._planHwpData = Me._LawVMainListData.LawViewLawSubUtil(LawViewType.orgData, Nothing).GetLawData("").LawViewHwpData.Item(LawWorkDetType.RevisedLawPlan).HwpData_cou

                Case Else
                    Me._planHwpData = Me.PlanHwpCtrl.UtilHwp.GetData(False)

            End Select


        Catch ex As Exception
            Throw ex
        End Try
        Return Me._planHwpData
    End Function

#End Region
    ''' <summary>
    '''  법령명을 기준으로 상위법령, 법령분류를 가져온다.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function GetLawInfoByLawName(Optional ByRef ObjLawInfo As PGDocumentLawInfo = Nothing) As Boolean
        If ObjLawInfo Is Nothing Then ObjLawInfo = New PGDocumentLawInfo
        ' The result is not checked. On failure the three department fields are blanked rather
        ' than left stale.
        Me.GetRepDeptName(ObjLawInfo)
        Dim dt As DataTable

        Dim httpWebSvc As HttpWebHelper = Nothing
        ' This first request runs before the Try block.
        httpWebSvc = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.SelectLawInfoByLsNm, HttpWebHelper.HttpWebServerType.ApiEdit)
        httpWebSvc.WebParameter.Add("LS_NM", Me._LawTitle)
        dt = httpWebSvc.HttpWebRequest

        Try
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                Me._LawTypeTop = LawTopType.Law
                ' A DBNull cell passes the Nothing check and converts to an empty string through
                ' ToString.
                If Not dt.Rows(0).Item("LS_NM") Is Nothing Then ObjLawInfo.LS_NM = dt.Rows(0).Item("LS_NM").ToString
                If Not dt.Rows(0).Item("LS_CLS_NM") Is Nothing Then ObjLawInfo.LS_CLS_NM = dt.Rows(0).Item("LS_CLS_NM").ToString
                If Not dt.Rows(0).Item("CPT_OFI_NM") Is Nothing Then ObjLawInfo.CPT_OFI_NM = dt.Rows(0).Item("CPT_OFI_NM").ToString.Trim

            Else
                httpWebSvc = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.SelectOrdinInfoByLsNm, HttpWebHelper.HttpWebServerType.ApiEdit)
                ' The new helper gets only LS_NM, so the second lookup runs with exactly one
                ' parameter.
                httpWebSvc.WebParameter.Clear()
                httpWebSvc.WebParameter.Add("LS_NM", Me._LawTitle)
                dt = httpWebSvc.HttpWebRequest

                If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                    Me._LawTypeTop = LawTopType.Rule
                    If Not dt.Rows(0).Item("LS_NM") Is Nothing Then ObjLawInfo.LS_NM = dt.Rows(0).Item("LS_NM").ToString
                    If Not dt.Rows(0).Item("LS_CLS_NM") Is Nothing Then ObjLawInfo.LS_CLS_NM = dt.Rows(0).Item("LS_CLS_NM").ToString
                    If Not dt.Rows(0).Item("CPT_OFI_NM") Is Nothing Then ObjLawInfo.CPT_OFI_NM = dt.Rows(0).Item("CPT_OFI_NM").ToString.Trim
                Else

                    httpWebSvc = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.SelectRuleInfoByLsNm, HttpWebHelper.HttpWebServerType.ApiEdit)
                    httpWebSvc.WebParameter.Clear()
                    httpWebSvc.WebParameter.Add("LS_NM", Me._LawTitle)
                    dt = httpWebSvc.HttpWebRequest
                    If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                        Me._LawTypeTop = LawTopType.Command
                        If Not dt.Rows(0).Item("LS_NM") Is Nothing Then ObjLawInfo.LS_NM = dt.Rows(0).Item("LS_NM").ToString
                        If Not dt.Rows(0).Item("LS_CLS_NM") Is Nothing Then ObjLawInfo.LS_CLS_NM = dt.Rows(0).Item("LS_CLS_NM").ToString
                        If Not dt.Rows(0).Item("CPT_OFI_NM") Is Nothing Then ObjLawInfo.CPT_OFI_NM = dt.Rows(0).Item("CPT_OFI_NM").ToString.Trim
                    Else
                        '0308 피드백 반영 버전 15
                        Dim dptRegEx As Match
                        Dim sTemp5 As String
                        Dim sTempLawTypeDesc As String
                        ' Takes the first plan line that as a whole has the shape "...제...호". For
                        ' example, "대통령령 제12345호" gives the number "12345", and the part before
                        ' "제" is passed to parseLawTypeDesc along with the top type, the sub type
                        ' and the department fields.
                        For Each sTemp5 In Me._AllPlanText.Split(SymbolDefined.NEWLINE_SEPERATE_SYMBOL, StringSplitOptions.RemoveEmptyEntries)
                            dptRegEx = Regex.Match(sTemp5, "^(.+)제(.+)호$", RegexOptions.IgnoreCase)

                            If dptRegEx.Success Then
                                Me._LawAncSchNo = dptRegEx.Groups.Item(2).ToString
                                sTempLawTypeDesc = dptRegEx.Groups.Item(1).ToString
                                If sTempLawTypeDesc Is Nothing Then Exit For
                                Call UtilContents.parseLawTypeDesc(dptRegEx.Groups.Item(1).ToString.Trim, Me._LawTypeTop, Me._LawTypeSub, Me._DeptDesc)
                                Exit For
                            End If
                        Next
                        '0308 피드백 반영 버전 15


                        Return False
                    End If
                End If
            End If
            ' Reached only after one of the lookups has succeeded.
            Me._lstLawInfo = ObjLawInfo
        Catch ex As Exception
            Throw ex
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Drives the template choice in GetPgDocPath and the texts of RevisionTypeDesc and
    ''' RevisionTypeDescOfIssue.
    ''' </summary>
    Public Property RevisionType As LawEditor.FrameWork.Com.LawRevType Implements IPGDocumentUtil.RevisionType
        Get
            Return Me._RevisionType
        End Get
        Set(value As LawEditor.FrameWork.Com.LawRevType)
            Me._RevisionType = value
        End Set
    End Property

    Public ReadOnly Property RevisionTypeDesc As String
        Get
            Return LawEditor.FrameWork.Com.UtilContents.getRevTypeStr(Me._RevisionType)
        End Get
    End Property


#Region "프로퍼티"

    ''' <summary>
    ''' Holds the object that was filled by the last successful GetLawInfoByLawName.
    ''' </summary>
    Friend Property LstLawInfo As PGDocumentLawInfo
        Get
            Return Me._lstLawInfo
        End Get
        Set(value As PGDocumentLawInfo)
            Me._lstLawInfo = value
        End Set
    End Property

    ''' <summary>
    ''' ENACTMENT and ALLREVISION both map to "제정" and REPEALED maps to "폐지"; every other
    ''' revision type gives "개정".
    ''' </summary>
    Public ReadOnly Property RevisionTypeDescOfIssue As String
        Get
            If Me._RevisionType = LawRevType.ENACTMENT Or Me._RevisionType = LawRevType.ALLREVISION Then
                Return "제정"
            ElseIf Me._RevisionType = LawRevType.REPEALED Then
                Return "폐지"
            Else
                Return "개정"
            End If
        End Get
    End Property
    ''' <summary>
    ''' Chooses a template by top type, then sub type, then, for Rule and Command, by revision type.
    ''' For Law, only the sub type matters. For Rule with DecreeOfUse, PARTREVISION gives PG_009 and
    ''' ENACTMENT gives PG_010. Any combination not listed leaves the path empty. The result is
    ''' relative to the document folder that UpdateField prefixes.
    ''' </summary>
    Public Function GetPgDocPath() As String Implements IPGDocumentUtil.GetPgDocPath
        Dim filePath As String = ""
        Try
            Select Case Me.LawTypeTop
                Case LawTopType.Law
                    Select Case Me.LawTypeSub
                        Case LawEditor.FrameWork.Com.LawType.Law, LawEditor.FrameWork.Com.LawType.Rule
                            filePath = RFiles.PG_COM_001
                        Case LawEditor.FrameWork.Com.LawType.DecreeOfSupple, LawEditor.FrameWork.Com.LawType.DecreeOfDet, LawEditor.FrameWork.Com.LawType.Const
                            filePath = RFiles.PG_COM_002
                    End Select
                Case LawTopType.Rule
                    Select Case Me.LawTypeSub
                        Case LawEditor.FrameWork.Com.LawType.DecreeOfUse
                            Select Case Me.RevisionType
                                Case LawRevType.PARTREVISION, LawRevType.BATCHREVISION, LawRevType.REPEALED
                                    filePath = RFiles.PG_009
                                Case LawRevType.ENACTMENT, LawRevType.ALLREVISION
                                    filePath = RFiles.PG_010
                            End Select
                        Case LawEditor.FrameWork.Com.LawType.DecreeOfStd
                            Select Case Me.RevisionType
                                Case LawRevType.PARTREVISION, LawRevType.BATCHREVISION, LawRevType.REPEALED
                                    filePath = RFiles.PG_011
                                Case LawRevType.ENACTMENT, LawRevType.ALLREVISION
                                    filePath = RFiles.PG_012
                            End Select
                        ' Instruct and the Decree group split only on REPEALED. Every other
                        ' revision type, including an unset one, takes the non-repeal template.
                        Case LawEditor.FrameWork.Com.LawType.Instruct
                            Select Case Me.RevisionType
                                Case LawRevType.REPEALED
                                    filePath = RFiles.PG_014

                                Case Else
                                    filePath = RFiles.PG_013
                            End Select
                        Case LawEditor.FrameWork.Com.LawType.Decree, LawEditor.FrameWork.Com.LawType.RuleOfAdd, LawEditor.FrameWork.Com.LawType.RuleOfFormer, LawEditor.FrameWork.Com.LawType.TrtRule
                            Select Case Me.RevisionType
                                Case LawRevType.REPEALED
                                    filePath = RFiles.PG_016

                                Case Else
                                    filePath = RFiles.PG_015
                            End Select

                    End Select
                ' Command has no branch for sub types outside Ordinance, Commis and LocalGov, so
                ' those return an empty path.
                Case LawTopType.Command
                    Select Case Me.LawTypeSub
                        Case LawEditor.FrameWork.Com.LawType.Ordinance '조례
                            Select Case Me._RevisionType
                                Case LawRevType.PARTREVISION, LawRevType.BATCHREVISION, LawRevType.REPEALED
                                    filePath = RFiles.PG_017
                                Case LawRevType.ENACTMENT, LawRevType.ALLREVISION
                                    filePath = RFiles.PG_018

                            End Select
                        Case LawEditor.FrameWork.Com.LawType.Commis, LawEditor.FrameWork.Com.LawType.LocalGov
                            Select Case Me._RevisionType
                                Case LawRevType.PARTREVISION, LawRevType.BATCHREVISION, LawRevType.REPEALED

                                    filePath = RFiles.PG_020
                                Case LawRevType.ENACTMENT, LawRevType.ALLREVISION

                                    filePath = RFiles.PG_019
                            End Select

                    End Select
                Case Else
                    filePath = ""
            End Select


        Catch ex As Exception
            Throw ex
        End Try

        Return filePath
    End Function

    ''' <summary>
    ''' Every top type other than Law and Rule, Command included, uses FW_003.
    ''' </summary>
    Public Function GetFwDocTmpFile() As String
        Try
            Select Case Me.LawTypeTop
                Case LawTopType.Law
                    Return RFiles.FW_001.ToString
                Case LawTopType.Rule
                    Return RFiles.FW_002.ToString
                Case Else
                    Return RFiles.FW_003.ToString
            End Select

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The guard reads the _AllPGText field, which holds text only once the AllPGText property has
    ''' been read. The loop then reads the property again and refreshes it. The number and the date
    ''' may come from different lines. The scan stops on the first line where both have been found,
    ''' and later lines can replace either value before that point.
    ''' </summary>
    Public Sub GetAncInfo()
        Dim dptRegEx As Match
        Try
            If Me._AllPGText IsNot Nothing AndAlso Me._AllPGText.Length > 0 Then
                Dim strNo As String = ""
                Dim strDate As String = ""
                Dim sTemp5 As String
                For Each sTemp5 In Me.AllPGText.Split(SymbolDefined.NEWLINE_SEPERATE_SYMBOL, StringSplitOptions.RemoveEmptyEntries)
                    ' The greedy group runs up to the last "호" on the line, so "법률 제100호" gives
                    ' "100".
                    dptRegEx = Regex.Match(sTemp5, "제(.*)호")
                    If dptRegEx.Success Then
                        strNo = dptRegEx.Groups.Item(1).ToString.Trim
                    End If
                    ' Spaces are removed before matching, so a date written with spaces still
                    ' matches. The year must be exactly four digits.
                    dptRegEx = Regex.Match(Regex.Replace(sTemp5, " ", ""), "([0-9]{4,4})년([0-9]{1,2})월([0-9]{1,2})일")
                    If dptRegEx.Success Then
                        ' Stores the whole original line, not only the matched date. LawAncSchDate
                        ' extracts the parts later.
                        strDate = sTemp5
                    End If
                    If strNo.Length > 0 And strDate.Length > 0 Then
                        Me._LawAncSchNo = strNo
                        Me._LawAncSchDate = strDate
                        Exit For
                    End If
                Next
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' Only a title that ends in "일부개정" or "안" once spaces are removed is trimmed. Other non-blank
    ''' titles pass through untrimmed, and blank ones are not applied. The RevTitleDesc setter
    ''' recomputes _LawTitle using _RevisionType before REV_TYPE is applied below, so it sees the
    ''' previous revision type. For Rule sub types, departments parsed from the plan replace
    ''' DeptDescList.
    ''' </summary>
    Public Overridable Sub SetMetaData(ByVal GZT_SEQ As String, ByVal revDescTitle As String, ByVal REV_TYPE As String, ByVal LS_CLS_NM As String, ByVal ANC_NO As String, ByVal ANC_YD As String, ByVal CPT_OFI_ORG_NM As String) Implements IPGDocumentUtil.SetMetaData

        Try
            If revDescTitle IsNot Nothing AndAlso revDescTitle.Trim.Length > 0 Then
                Dim dptRegEx As Match

                dptRegEx = Regex.Match(Regex.Replace(revDescTitle, " ", ""), "^.+(일부개정|안)$")


                If dptRegEx.Success Then
                    revDescTitle = revDescTitle.Trim
                End If
            Else
                revDescTitle = Nothing
            End If
            '개정문서 seq 저장
            Me._GZT_SEQ = GZT_SEQ
            If Not revDescTitle Is Nothing Then Me.RevTitleDesc = revDescTitle

            '타입
            Me._planHwpData = Me._LawVMainListData.LawViewLawSubUtil(LawViewType.orgData, Nothing).GetLawData("").LawViewHwpData.Item(LawWorkDetType.RevisedLawPlan).HwpData

            If Not LS_CLS_NM Is Nothing AndAlso LS_CLS_NM.Length > 0 Then
                ' The sub type is set only from a non-empty class name. Otherwise the earlier
                ' value stays.
                Me._LawTypeSub = LawEditor.FrameWork.Com.UtilContents.ConvertStrToLawType(LS_CLS_NM, "")
            End If

            '타입
            If Not REV_TYPE Is Nothing AndAlso REV_TYPE.Trim.Length > 0 Then
                Me._RevisionType = LawEditor.FrameWork.Com.UtilContents.getLawRevType(REV_TYPE)
            End If

            '부령인경우
            If Me._LawTypeSub = LawType.Rule Then
                ' Converts the stored data to text without going through the plan control, then
                ' splits it into lines for getPlanDeptDesc.
                Dim sPlanList() As String = UtilHwpCtrl.getHwpText(Me._planHwpData).Split(SymbolDefined.NEWLINE_SEPERATE_SYMBOL, StringSplitOptions.RemoveEmptyEntries)
                Dim sPlanDeptDesc As String = getPlanDeptDesc(sPlanList)
                If sPlanDeptDesc IsNot Nothing AndAlso sPlanDeptDesc.ToString.Trim.Length > 0 Then
                    Me.DeptDescList = sPlanDeptDesc
                End If

            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' InitContents runs only when _LawTitle is Nothing. The field starts as "", so that happens
    ''' only after LawTitle was set to Nothing. The given core data is stored in every case.
    ''' </summary>
    Public Overridable Sub SetMetaData(ByVal revCoreData As RevCoreData, Optional ByVal strSavePath As String = "", Optional ByVal dtANC As String = "") Implements IPGDocumentUtil.SetMetaData
        If Me._LawTitle Is Nothing AndAlso Not revCoreData Is Nothing Then
            InitContents(revCoreData)

        End If
        If Not revCoreData Is Nothing Then
            Me._revCoreData = revCoreData

        End If

    End Sub

    ''' <summary>
    ''' The interface members on this line and the next have empty bodies, so calling them changes
    ''' nothing.
    ''' </summary>
    Public Sub SetRevDeptName() Implements IPGDocumentUtil.SetRevDeptName
    End Sub
    Public Sub SetRevTitleName() Implements IPGDocumentUtil.SetRevTitleName
    End Sub

    ''' <summary>
    ''' Has an empty body, so calling it changes nothing.
    ''' </summary>
    Public Sub ParsePlanDoc() Implements IPGDocumentUtil.ParsePlanDoc
    End Sub

    ''' <summary>
    ''' Builds a fresh HwpRevisedLawPlan and opens the template read-only. The template is
    ''' GetPgDocPath by default and GetFwDocTmpFile when isFW is True, so the top type, the sub type
    ''' and the revision type must be set before this call. An empty template name leaves only the
    ''' folder followed by a backslash as the path.
    ''' </summary>
    Public Overridable Sub UpdateField(Optional ByVal DevideDocPlan As Boolean = True, Optional ByVal isFW As Boolean = False) Implements IPGDocumentUtil.UpdateField
        If Me._pgHwpCtrl Is Nothing Then
            Me._pgHwpCtrl = New LEHwpEdit
        End If

        Try
            Me._HwpLawReviedPlan = New HwpRevisedLawPlan(Me._LawVMainListData.LawContentPlanType, Me.LawTitle, Me.LawTypeTop, Me.LawTypeSub, "", Me.RevisionType, Me.HwpLawPlanType)
            If isFW = False Then
                _pgHwpCtrl.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder, Me.GetPgDocPath), UtilHwpCtrl.OpenModeType.modeReadOnly, True)
            Else
                _pgHwpCtrl.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder, Me.GetFwDocTmpFile), UtilHwpCtrl.OpenModeType.modeReadOnly, True)
            End If

            ' Page definition and paper layout are applied after opening, so they act on the
            ' loaded template.
            Me._pgHwpCtrl.UtilHwp.getPageDefInfo(True)
            Me._pgHwpCtrl.UtilHwp.ShowPaperLayout(0)

            '법령계획서 hwp control 생성 
            If Me._planHwpCtrl Is Nothing Then Me._planHwpCtrl = New LEHwpEdit
            ' Advances the shared progress bar by 20.
            LoadingHelper.ProgressBarPerformStep(20, "")
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Writes one block per department into the table at field F_국무위원장관: "국 무 위 원", the title split
    ''' over lines, and the representative's name in the next cell. Departments are split on commas,
    ''' with slashes treated as commas. A name ending with "부" is looked up directly. Any other name
    ''' is looked up for its parent ministry and then gets an extra "(name 소관)" row, unless it ends
    ''' with "청".
    ''' </summary>
    Public Overridable Sub UpdateMinisterDeptInfo(ByVal pg_HwpEdit As LEHwpEdit, ByVal in_ministerDeptDesc As String, ByVal in_ministerRepName As String) Implements IPGDocumentUtil.UpdateMinisterDeptInfo
        Try
            If in_ministerDeptDesc Is Nothing OrElse in_ministerDeptDesc.Trim.Length = 0 Then Exit Sub
            Dim strMinisterDeptDesc As String = in_ministerDeptDesc.Replace("/", ",")

            Dim arrMinisterDeptComp As String() = strMinisterDeptDesc.Split(","c)


            Dim row As Integer
            Dim col As Integer
            pg_HwpEdit.UtilHwp.MoveToField("F_국무위원장관")


            For i As Integer = 0 To arrMinisterDeptComp.Length - 1
                Dim blnOnerow As Boolean = True
                Dim strArrMinisterDept As String = arrMinisterDeptComp(i)
                strArrMinisterDept = strArrMinisterDept.Trim
                If strArrMinisterDept.Length = 0 Then Continue For
                Dim ministerDeptName As String = ""
                Dim ministerRepName As String = ""
                Dim ministerTitle As String = ""

                ' ministerDeptName is always blank here, so it always starts as the entry itself.
                ' The parse lookup may replace it with the ministry name.
                If ministerDeptName.Trim.Length = 0 Then ministerDeptName = strArrMinisterDept
                If Not strArrMinisterDept.Trim.EndsWith("부") Then
                    Me.GetRepDeptName(strArrMinisterDept.Trim, ministerDeptName, ministerTitle, ministerRepName)
                Else
                    Me.GetRepTilteNName(strArrMinisterDept.Trim, ministerTitle, ministerRepName)
                End If
                ' Because ministerDeptName is never blank at this point, blnOnerow ends up False
                ' exactly when the entry does not end with "부".
                If ministerDeptName.Trim.Length > 0 AndAlso strArrMinisterDept IsNot Nothing AndAlso strArrMinisterDept.Trim.Length > 0 Then
                    If strArrMinisterDept.Trim.EndsWith("부") = False Then
                        blnOnerow = False

                    End If
                End If
                ' Falls back to the caller's name when neither lookup found a representative.
                If ministerRepName.Trim.Length = 0 Then ministerRepName = in_ministerRepName
                '공동부령인 경우 명칭을 파싱
                Dim secondMinisterBubTitle As New List(Of String)
                ' Titles longer than five characters are broken into lines. A six- or
                ' seven-character title ending in "장관" is split into its prefix and "장관". If "겸 "
                ' sits at index 4 or 5, the text up to and including "겸" goes on the first line.
                ' Lengths 7 and 9 lose their first four characters to a line, and length 11 loses
                ' two four-character lines. Any rest longer than five characters is then cut into
                ' five-character lines. For example, a nine-character title becomes four plus five
                ' characters.
                If ministerTitle.Length > 5 Then
                    If ministerTitle.EndsWith("장관") And (ministerTitle.Length = 6 Or ministerTitle.Length = 7) Then
                        secondMinisterBubTitle.Add(ministerTitle.Substring(0, ministerTitle.IndexOf("장관")).Trim)
                        ministerTitle = ministerTitle.Substring(ministerTitle.IndexOf("장관")).Trim
                    ElseIf ministerTitle.IndexOf("겸 ") > 3 And ministerTitle.IndexOf("겸 ") <= 5 Then
                        secondMinisterBubTitle.Add((ministerTitle.Substring(0, ministerTitle.IndexOf("겸 ") + 1)).Trim)
                        ministerTitle = ministerTitle.Substring(ministerTitle.IndexOf("겸 ") + 1).Trim
                    ElseIf ministerTitle.Length = 7 Or ministerTitle.Length = 9 Then
                        secondMinisterBubTitle.Add((ministerTitle.Substring(0, 4)).Trim)
                        ministerTitle = ministerTitle.Substring(4).Trim
                    ElseIf ministerTitle.Length = 11 Then
                        secondMinisterBubTitle.Add((ministerTitle.Substring(0, 4)).Trim)
                        secondMinisterBubTitle.Add((ministerTitle.Substring(4, 4)).Trim)
                        ministerTitle = ministerTitle.Substring(8).Trim
                    End If

                    Do While ministerTitle.Length > 5
                        secondMinisterBubTitle.Add((ministerTitle.Substring(0, 5)).Trim)
                        ministerTitle = ministerTitle.Substring(5).Trim
                    Loop
                End If
                ' The remainder, five characters or fewer, becomes the last title line.
                If ministerTitle.Trim.Length > 0 Then secondMinisterBubTitle.Add(ministerTitle)
                ' Records the current cell, appends a row while more entries follow, and then
                ' returns to the recorded cell, so the append does not move the writing position.
                pg_HwpEdit.UtilHwp.GetPos(row, col, 0)
                If arrMinisterDeptComp.Length > 1 And Not i = arrMinisterDeptComp.Length - 1 Then
                    pg_HwpEdit.UtilHwp.AppendRow()
                End If

                pg_HwpEdit.UtilHwp.SetPos(row, col, 0)
                ' The title lines go in as separate paragraphs under "국 무 위 원". The cursor is left
                ' at the start of the last one.
                pg_HwpEdit.UtilHwp.InsertText("국 무 위 원")
                pg_HwpEdit.UtilHwp.MoveParaEnd()
                For bubTitleIndex As Integer = 0 To secondMinisterBubTitle.Count - 1
                    Dim secondTitle As String = secondMinisterBubTitle.Item(bubTitleIndex)


                    pg_HwpEdit.UtilHwp.InsertText(vbCrLf)
                    pg_HwpEdit.UtilHwp.InsertText(secondTitle)
                    If bubTitleIndex = secondMinisterBubTitle.Count - 1 Then pg_HwpEdit.UtilHwp.MoveParaBegin()

                Next
                ' Records the position after the title lines so that the name can be written from
                ' here at the SetPos below.
                pg_HwpEdit.UtilHwp.GetPos(row, col, 0)


                ' For a "부" entry, a tiny font-size-1 paragraph is added after the title, and line
                ' spacing 155 is set on the paragraph before it.
                If blnOnerow Then
                    pg_HwpEdit.UtilHwp.MoveParaEnd()
                    pg_HwpEdit.UtilHwp.InsertText(vbCrLf)
                    pg_HwpEdit.UtilHwp.setFontSize(1, "")
                    pg_HwpEdit.UtilHwp.MovePrevPara()
                    pg_HwpEdit.UtilHwp.MoveParaBegin()
                    pg_HwpEdit.UtilHwp.SelectPara()
                    pg_HwpEdit.UtilHwp.setLineSpacing(155, "")

                End If
                pg_HwpEdit.UtilHwp.SetPos(row, col, 0)
                ' Same spacing as SetPersonNameBlank with one blank: two characters get five
                ' spaces between them, and three characters get single spaces.
                ministerRepName = UtilString.removeBlank(ministerRepName.Trim)
                If ministerRepName.Length = 2 Then
                    ministerRepName = ministerRepName.Substring(0, 1) & "     " & ministerRepName.Substring(1, 1)
                ElseIf ministerRepName.Length = 3 Then

                    ministerRepName = ministerRepName.Substring(0, 1) & " " & ministerRepName.Substring(1, 1) & " " & ministerRepName.Substring(2, 1)

                End If
                pg_HwpEdit.UtilHwp.MoveTableRightCell()
                pg_HwpEdit.UtilHwp.InsertText(ministerRepName)
                ' A one-row entry only moves to the next row's left cell, ready for the next
                ' entry.
                If blnOnerow Then
                    pg_HwpEdit.UtilHwp.NextRowCell()
                    pg_HwpEdit.UtilHwp.MoveTableLeftCell()
                Else
                    ' The test nCount - 1 = nLastIndex is true only when "청" is the last
                    ' character, so names ending in "청" get no 소관 row. nCount is always positive
                    ' here because empty entries were skipped.
                    Dim nCount As Integer = strArrMinisterDept.Length
                    Dim nLastIndex As Integer = strArrMinisterDept.LastIndexOf("청")
                    If nCount > 0 And (Not nCount - 1 = nLastIndex) Then
                        pg_HwpEdit.UtilHwp.AppendRow()
                        pg_HwpEdit.UtilHwp.NextRowCell()   '다음칸(소속)
                        pg_HwpEdit.UtilHwp.MoveTableLeftCell()  '소속칸으로 이동
                        ' Merges two columns of the appended row so the 소관 note spans them. The
                        ' note is right-aligned and followed by the same tiny spacer paragraph.
                        pg_HwpEdit.UtilHwp.MergeCols(2)
                        strArrMinisterDept = "(" & strArrMinisterDept.Trim & " 소관)"

                        pg_HwpEdit.UtilHwp.MoveParaEnd()
                        pg_HwpEdit.UtilHwp.InsertText(strArrMinisterDept.Trim)
                        pg_HwpEdit.UtilHwp.InsertText(vbCrLf)
                        pg_HwpEdit.UtilHwp.setFontSize(1, "")
                        pg_HwpEdit.UtilHwp.MovePrevPara()
                        pg_HwpEdit.UtilHwp.MoveParaBegin()
                        pg_HwpEdit.UtilHwp.SelectPara()
                        pg_HwpEdit.UtilHwp.setLineSpacing(155, "")
                        pg_HwpEdit.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Right, "")
                        pg_HwpEdit.UtilHwp.NextRowCell()
                    End If
                End If
            Next


        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub SetPGLawTitleInfo() Implements IPGDocumentUtil.SetPGLawTitleInfo
    End Sub

    ''' <summary>
    ''' The getter derives the text from _LawTypeSub and _DeptDesc. The setter ignores empty values
    ''' and also converts the text into _LawTypeSub.
    ''' </summary>
    Public Property LawTypeSubDesc As String
        Get
            Return LawEditor.FrameWork.Com.UtilContents.getLawSubTypeFullDesc(Me._LawTypeSub, Me._DeptDesc, "")
        End Get
        Set(value As String)
            If value IsNot Nothing AndAlso value.Length > 0 Then
                Me._LawTypeSubDesc = value
                Me._LawTypeSub = LawEditor.FrameWork.Com.UtilContents.ConvertStrToLawType(value, "")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Each read resets the field, selects everything in the template control and re-reads its
    ''' text. The read changes the control's selection. With no control, the result is "".
    ''' </summary>
    Public ReadOnly Property AllPGText As String
        Get
            Me._AllPGText = ""
            If Me._pgHwpCtrl IsNot Nothing Then
                Me._pgHwpCtrl.UtilHwp.SelectAll()
                Me._AllPGText = Me._pgHwpCtrl.UtilHwp.GetText(False)
            End If
            Return Me._AllPGText
        End Get
    End Property

    '계획서 파악 명령 실행
    Public ReadOnly Property AllPlanText As String
        Get
            Me._AllPlanText = ""
            If (Not Me._planHwpCtrl Is Nothing) Then
                Me._planHwpCtrl.UtilHwp.SelectAll()
                Me._AllPlanText = Me._planHwpCtrl.UtilHwp.GetText(False)

            End If
            Return Me._AllPlanText

        End Get
    End Property

    ''' <summary>
    ''' Splits the current _AllPlanText field without re-reading the control, so read AllPlanText
    ''' first to get fresh lines. An empty text gives an empty array.
    ''' </summary>
    Public ReadOnly Property AllPlanTextList As String()
        Get
            Me._AllPlanTextList = Me._AllPlanText.Split(SymbolDefined.NEWLINE_SEPERATE_SYMBOL, StringSplitOptions.RemoveEmptyEntries)
            Return Me._AllPlanTextList

        End Get
    End Property
    ''' <summary>
    ''' 담당 부처 설명
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DeptDesc As String Implements IPGDocumentUtil.DeptDesc
        Get
            Return Me._DeptDesc
        End Get
        Set(value As String)
            Me._DeptDesc = value
        End Set
    End Property
    ''' <summary>
    ''' The comma-separated department list that GetRepDeptName queries and AncInfo prints.
    ''' </summary>
    Public Property DeptDescList As String Implements IPGDocumentUtil.DeptDescList
        Get
            Return Me._DeptDescList
        End Get
        Set(value As String)
            Me._DeptDescList = value
        End Set
    End Property
    Public Property HwpLawPlanType As LawContentPlanType Implements IPGDocumentUtil.HwpLawPlanType
        Get
            Return Me._HwpLawPlanType
        End Get
        Set(value As LawContentPlanType)
            Me._HwpLawPlanType = value
        End Set
    End Property

    ''' <summary>
    ''' Reformats a stored value that starts with year, month and day as digit groups separated by
    ''' non-digits. DateType 0 gives "Y. M. D." and any other value gives "Y년 M월 D일". A value that
    ''' does not match is returned unchanged, and a stored Nothing is returned as Nothing.
    ''' </summary>
    Public Property LawAncSchDate(Optional ByVal DateType As Integer = -1) As String Implements IPGDocumentUtil.LawAncSchDate
        Get

            Dim dateString As String = Me._LawAncSchDate
            If Not dateString Is Nothing AndAlso dateString.Length > 0 Then
                Dim dptRegEx As Match
                dptRegEx = Regex.Match(dateString, "^([0-9]{2,4})\D+([0-9]{1,2})\D+([0-9]{1,2})", RegexOptions.IgnoreCase)
                If dptRegEx.Success Then
                    Select Case DateType
                        Case 0
                            dateString = dptRegEx.Groups.Item(1).ToString + ". " + dptRegEx.Groups.Item(2).ToString + ". " + dptRegEx.Groups.Item(3).ToString + "."
                        Case Else
                            dateString = dptRegEx.Groups.Item(1).ToString + "년 " + dptRegEx.Groups.Item(2).ToString + "월 " + dptRegEx.Groups.Item(3).ToString + "일"

                    End Select

                End If

            End If
            Return dateString
        End Get
        Set(value As String)
            Me._LawAncSchDate = value
        End Set
    End Property
    ''' <summary>
    ''' Holds only the captured number, without "제" or "호".
    ''' </summary>
    Public Property LawAncSchNo As String
        Get
            Return Me._LawAncSchNo
        End Get
        Set(value As String)
            Me._LawAncSchNo = value
        End Set
    End Property
    ''' <summary>
    ''' Also the LS_NM used by the lookups. Setting RevTitleDesc afterwards overwrites it.
    ''' </summary>
    Public Property LawTitle As String Implements IPGDocumentUtil.LawTitle
        Get
            Return Me._LawTitle
        End Get
        Set(value As String)
            Me._LawTitle = value
        End Set
    End Property
    ''' <summary>
    '''  대상법령종류
    ''' </summary>
    ''' <value>LawType(법률,대통령령 ,총리령,규칙)</value>
    ''' <returns>LawType(법률,대통령령 ,총리령,규칙)</returns>
    ''' <remarks></remarks>
    Public Property LawTypeSub As LawEditor.FrameWork.Com.LawType Implements IPGDocumentUtil.LawTypeSub
        Get
            Return Me._LawTypeSub
        End Get
        Set(value As LawEditor.FrameWork.Com.LawType)
            Me._LawTypeSub = value
        End Set
    End Property
    Public Property LawTypeTop As LawEditor.FrameWork.Com.LawTopType Implements IPGDocumentUtil.LawTypeTop
        Get
            Return Me._LawTypeTop
        End Get
        Set(value As LawEditor.FrameWork.Com.LawTopType)
            Me._LawTypeTop = value
        End Set
    End Property

    Public ReadOnly Property LawVMainList As LawEditor.Biz.Structure.View.LawViewMainList
        Get
            Return Me._LawVMainList
        End Get
    End Property

    Public ReadOnly Property LawVMainListData As LawEditor.Biz.Structure.View.LawViewMainLawData
        Get
            Return Me._LawVMainListData
        End Get
    End Property

    ''' <summary>
    ''' Assigning this property always stores the given value, Nothing included.
    ''' </summary>
    Public Property RevPlanCoreData As RevCoreData
        Get
            Return Me._RevPlanCoreData
        End Get
        Set(value As RevCoreData)
            If Me._RevPlanCoreData Is Nothing Then
                Me._RevPlanCoreData = New RevCoreData()
            End If
            Me._RevPlanCoreData = value
        End Set
    End Property
    ''' <summary>
    ''' 개정제목
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property RevTitleDesc As String Implements IPGDocumentUtil.RevTitleDesc
        Get
            Return Me._RevTitleDesc
        End Get
        Set(value As String)
            Me._RevTitleDesc = value
            Me._LawTitle = LawEditor.FrameWork.Com.UtilContents.parseRevDocTitle(value, Me._RevisionType, LawTopType.Law, LawType.Law)
        End Set
    End Property

    '개정문서관련 작업 속성


    Public Property RevCoreData As RevCoreData Implements IPGDocumentUtil.RevCoreData
        Get
            Return Me._revCoreData
        End Get
        Set(value As RevCoreData)
            If Me._revCoreData Is Nothing Then
                Me._revCoreData = New RevCoreData()
            End If


            Me._revCoreData = value
        End Set
    End Property


    ''' <summary>
    ''' Without a template control, this returns a new LEHwpEdit that is not stored, so anything
    ''' done to it is not kept by this object.
    ''' </summary>
    Public ReadOnly Property PgHwpCtrl As LawEditor.FrameWork.HwpControl.LEHwpEdit Implements IPGDocumentUtil.PgHwpCtrl
        Get
            If Not Me._pgHwpCtrl Is Nothing Then Return Me._pgHwpCtrl
            Return New LEHwpEdit
        End Get
    End Property
    ''' <summary>
    ''' Same rule as PgHwpCtrl. The constructor always creates the plan control, so the unstored
    ''' fallback is reached only if the field has been cleared.
    ''' </summary>
    Public ReadOnly Property PlanHwpCtrl As LawEditor.FrameWork.HwpControl.LEHwpEdit
        Get
            If Not Me._planHwpCtrl Is Nothing Then Return Me._planHwpCtrl
            Return New LEHwpEdit
        End Get
    End Property

    Public Property MinisterDeptDesc As String Implements IPGDocumentUtil.MinisterDeptDesc '해당 국무총리 소관
        Get
            Return Me._ministerDeptDesc
        End Get
        Set(value As String)
            Me._ministerDeptDesc = value
        End Set
    End Property

    ''' <summary>
    ''' Joins the number, title, departments and date with underscores. A blank number becomes
    ''' "제○○○○호". An empty formatted date is replaced by today's date in "yyyy년MM월dd일" form. For
    ''' example, number "123", title "T" and departments "A,B" give "제123호_T_A,B_" followed by the
    ''' date.
    ''' </summary>
    Public ReadOnly Property AncInfo As String Implements IPGDocumentUtil.AncInfo
        Get
            Try
                Dim strLsClsNm As String = LawTypeSubDesc.ToString
                Dim LawAncSchNoDesc As String = LawAncSchNo.Trim.ToString
                Dim strTodayDate As String = Me.LawAncSchDate(-1).ToString
                If Not IsNothing(strTodayDate) AndAlso strTodayDate.ToString.Length = 0 Then
                    strTodayDate = Format(Now.Date, "yyyy년MM월dd일")
                End If

                If Not IsNothing(LawAncSchNoDesc) AndAlso LawAncSchNoDesc.Trim.Length > 0 Then
                    LawAncSchNoDesc = "제" & LawAncSchNo & "호"
                Else
                    LawAncSchNoDesc = "제○○○○호"
                End If

                Return (LawAncSchNoDesc & "_" & LawTitle.ToString & "_" & DeptDescList & "_" & strTodayDate).Trim.ToString
            Catch ex As Exception
                Throw ex
            End Try

        End Get
    End Property

    ''' <summary>
    ''' Returns the short type word for a pair of types. Command maps Ordinance, LocalGov and Decree
    ''' to specific words and everything else to "법규". Rule maps only Decree to "령". Law maps Const
    ''' and Law to their own words and every other sub type to "령". An unknown top type gives "규칙".
    ''' </summary>
    Friend Function getTypeStr(lawTopType As LawTopType, lawSubType As LawType) As String
        Dim strLawType As String = ""


        Select Case lawTopType
            Case LawEditor.FrameWork.Com.LawTopType.Command

                Select Case lawSubType
                    Case LawEditor.FrameWork.Com.LawType.Ordinance
                        strLawType = "조례"
                    Case LawEditor.FrameWork.Com.LawType.LocalGov
                        strLawType = "규칙"
                    Case LawEditor.FrameWork.Com.LawType.Decree
                        strLawType = "령"
                    Case Else
                        strLawType = "법규"


                End Select

            Case LawEditor.FrameWork.Com.LawTopType.Rule

                Select Case lawSubType
                    Case LawEditor.FrameWork.Com.LawType.Decree
                        strLawType = "령"
                    Case Else
                        strLawType = "규칙"
                End Select
            Case LawEditor.FrameWork.Com.LawTopType.Law
                Select Case (lawSubType)


                    Case LawEditor.FrameWork.Com.LawType.Const
                        strLawType = "헌법"
                    Case LawEditor.FrameWork.Com.LawType.Law
                        strLawType = "법률"
                    Case LawEditor.FrameWork.Com.LawType.Rule, LawEditor.FrameWork.Com.LawType.DecreeOfSupple, LawEditor.FrameWork.Com.LawType.DecreeOfDet, LawEditor.FrameWork.Com.LawType.DecreeOfUse, LawEditor.FrameWork.Com.LawType.DecreeOfStd
                        strLawType = "령"

                    Case Else
                        strLawType = "령"

                End Select

            Case Else
                strLawType = "규칙"
        End Select
        Return strLawType


    End Function
    ''' <summary>
    ''' Has an empty body, so calling it changes nothing.
    ''' </summary>
    Public Sub SetFWLawTitleInfo() Implements IPGDocumentUtil.SetFWLawTitleInfo

    End Sub
End Class
