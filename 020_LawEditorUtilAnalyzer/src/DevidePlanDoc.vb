' Splits a combined law revision draft into one document per effective date for the law editor's
' tabs. StructCreate parses the revision HWP document into styled original and modified text and a
' law part list, stores them on the current law view data, and uploads the styled original to the
' file server when the document was not already saved there. StructDataPrint then handles two
' cases. For BASIC work it passes the revision command document to RevisionCommandUtil once. For
' any other work type it analyzes the commands and, for each effective-date row, adds a law data
' entry whose REVCONT slot holds a command document rebuilt by updateRevisionCommand with only
' that row's articles. CommandAnalyzer in StructDataPrint reads the part law lists that
' StructCreate stores, so StructCreate has to run first for that path.
Option Strict Off
Imports LawEditor.FrameWork.Com.ContentsDefined

Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View
Imports LawEditor.Biz.Diff
Imports LawEditor.Util.Com

''' <summary>
''' Processing step built on ProcessManager. Everything it reads and writes is reached through
''' AzData, the AnalyzerData handed to the constructor.
''' </summary>
Public Class DevidePlanDoc

    Inherits ProcessManager

    Public Sub New(ByVal AzData As AnalyzerData)
        MyBase.New(AzData)
    End Sub

    ''' <summary>
    ''' Fills the ORG and NEW HWP slots of the current law data and the original and modified part
    ''' law lists, either from the server-saved revision document or from a fresh parse of it.
    ''' </summary>
    Friend Overrides Sub StructCreate()
        Try

            ' The loading message and each progress step in this class are shown only while
            ' LoadingHelper.bFirstShow is -1.
            If LoadingHelper.bFirstShow = -1 Then LoadingHelper.LoadingMessage("법령안 분리", "법령 문서를 작성하고 있습니다.")
            ' Both parts are created before anything else, so the PartLawList assignments below
            ' and CommandAnalyzer in StructDataPrint never meet a Nothing part.
            If AzData.revCoreData.m_body_ctxt_data.OriginalPart Is Nothing Then AzData.revCoreData.m_body_ctxt_data.OriginalPart = New bodyPartContexts
            If AzData.revCoreData.m_body_ctxt_data.ModifiedPart Is Nothing Then AzData.revCoreData.m_body_ctxt_data.ModifiedPart = New bodyPartContexts

            If LoadingHelper.bFirstShow = -1 Then LoadingHelper.ProgressBarPerformStep(20)

            ' Error rows are cleared before the document is parsed again.
            AzData.workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DeleteAllErrorRowList(0, 0)
            Dim lswkSeq As String = AzData.workspaceDataList.LawViewMainLawDataList.LawLSID
            Dim lswkIssuedSeq As String = AzData.workspaceDataList.LawViewMainLawDataList.LawLSISeq

            ' The upload below is keyed by the original effective date (LawEFDate_ori), not the
            ' selected one, together with the two sequence values read above.
            Dim EFDate As String = AzData.workspaceDataList.LawViewMainLawDataList.LawEFDate_ori
            If LoadingHelper.bFirstShow = -1 Then LoadingHelper.ProgressBarPerformStep(30)

            ' When the document is already saved on the HWP server, it is used as it is for the
            ' ORG and NEW slots without parsing, and the part law lists keep whatever they held.
            If AzData.workspaceDataList.LawViewMainLawDataList.IsHwpServerSaved Then
                AzData.ViewMainLawData.LawViewLawSubUtil.GetLawData().LawViewHwpData(LawWorkDetType.ORG).HwpData = AzData.HwpRevHwpData
                AzData.ViewMainLawData.LawViewLawSubUtil.GetLawData().LawViewHwpData(LawWorkDetType.NEW).HwpData = AzData.HwpRevHwpData
                AzData.ViewMainLawData.LawViewLawSubUtil.GetLawData().LawViewHwpData(LawWorkDetType.ORG).HwpDataORG = AzData.HwpRevHwpData
            Else

                Dim lawPartList As New KlawDocParser(AzData.revCoreData, LawWorkDetType.ORG, LawViewType.MAIN, OutDocumentType.CLS, 0, 100)
                ' parseDocument fills m_style_hwpd_ori, m_style_hwpd_mod and m_law_list, which the
                ' steps below read.
                lawPartList.parseDocument(AzData.HwpRevHwpData, True)

                ' The styled original is accepted only when its trimmed text is longer than 10
                ' characters. A parse that yields 8 characters of text leaves the previous ORG
                ' data in place and skips the upload.
                If AzData.workspaceDataList.LawViewMainLawDataList.IsHwpServerSaved = False _
                    AndAlso UtilHwpCtrl.getHwpText(lawPartList.m_style_hwpd_ori).Trim.Length > 10 Then
                    AzData.ViewMainLawData.LawViewLawSubUtil.GetLawData().LawViewHwpData(LawWorkDetType.ORG).HwpData = lawPartList.m_style_hwpd_ori
                    AzData.ViewMainLawData.LawViewLawSubUtil.GetLawData().LawViewHwpData(LawWorkDetType.ORG).HwpDataORG = lawPartList.m_style_hwpd_ori

                    ' Only BASIC and ADM_UPDATE work upload the styled original. Other work types
                    ' keep it only on the law data.
                    If AzData.workspaceDataList.LawMainDataType = LawMainDataWorkType.BASIC Then
                        FileServerLoadUtil.uploadStyledHwpToServer(AzData.ViewMainLawData.LawTopType, lswkSeq, lswkIssuedSeq, EFDate, lawPartList.m_style_hwpd_ori, LawMainDataWorkType.BASIC)
                    ElseIf AzData.workspaceDataList.LawMainDataType = LawMainDataWorkType.ADM_UPDATE Then
                        FileServerLoadUtil.uploadStyledHwpToServer(AzData.ViewMainLawData.LawTopType, lswkSeq, lswkIssuedSeq, EFDate, lawPartList.m_style_hwpd_ori, LawMainDataWorkType.ADM_UPDATE)
                    End If
                End If

                ' The modified text must pass the same 10-character test, and the part law lists
                ' are replaced only when it does.
                If UtilHwpCtrl.getHwpText(lawPartList.m_style_hwpd_mod).Trim.Length > 10 Then
                    AzData.ViewMainLawData.LawViewLawSubUtil.GetLawData().LawViewHwpData(LawWorkDetType.NEW).HwpData = lawPartList.m_style_hwpd_mod

                    AzData.revCoreData.m_body_ctxt_data.OriginalPart.PartLawList = lawPartList.m_law_list
                    ' The modified part receives the list returned by LawPart.copyPartList, not
                    ' the reference assigned to the original part.
                    AzData.revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList = LawPart.copyPartList(lawPartList.m_law_list)
                End If

            End If

            ' For ADM_UPDATE the NEW slot is emptied at the end of either branch, including when
            ' the server-saved branch has just filled it.
            If AzData.workspaceDataList.LawMainDataType = LawMainDataWorkType.ADM_UPDATE Then
                AzData.ViewMainLawData.LawViewLawSubUtil.GetLawData().LawViewHwpData(LawWorkDetType.NEW).HwpData = ""
                AzData.ViewMainLawData.LawViewLawSubUtil.GetLawData().LawViewHwpData(LawWorkDetType.NEW).HwpDataORG = ""
            End If

            If LoadingHelper.bFirstShow = -1 Then LoadingHelper.ProgressBarPerformStep(40)
        Catch ex1 As Threading.ThreadAbortException
        Catch ex2 As Threading.ThreadInterruptedException
        Catch ex As Exception
            ' Thread abort and interrupt are caught and ignored, so a cancelled load ends without
            ' an error. Any other exception goes to the caller.
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Does nothing in this class.
    ''' </summary>
    Friend Overrides Sub StructDataDiff()

    End Sub

    ''' <summary>
    ''' Writes the split documents into the law data tabs. BASIC work fills one entry and divides
    ''' its commands once. Other work types produce one entry per effective-date row, each with its
    ''' own filtered command document.
    ''' </summary>
    Friend Overrides Sub StructDataPrint()

        Try

            ' Starts the second progress bar over the range 0 to 100 before any step is reported.
            LoadingHelper.ProgressBarInitSecond(0, 100, 10)


            ' Each pass of the loop below writes through GetLawData right after LawDataAdd, so the
            ' values needed from the entry that is current now are read before the loop starts.
            Dim lawViewData As LawViewMainLawDataSub = AzData.ViewMainLawData.LawViewLawSubUtil.GetLawData()

            If LoadingHelper.bFirstShow = -1 Then LoadingHelper.LoadingMessage("법령안 분리", "각 탭에 분리된 문서를 작성하고 있습니다.")

            If LoadingHelper.bFirstShow = -1 Then LoadingHelper.ProgressBarPerformStep(50)
            ' RevisionCommandUtil reads the REVCONT and NEWORG documents from the current entry,
            ' so both are set before DivisionAllRevisionCommand runs.
            If AzData.workspaceDataList.LawMainDataType = LawMainDataWorkType.BASIC Then '처음 법령안 분할 detail에 print


                If LoadingHelper.bFirstShow = -1 Then LoadingHelper.ProgressBarPerformStep(56)

                AzData.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil.GetLawData().LawViewHwpData(LawWorkDetType.REVCONT).HwpData = AzData.HwpRevContHwpData
                AzData.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil.GetLawData().LawViewHwpData(LawWorkDetType.NEWORG).HwpData = AzData.HwpNewOrgHwpData
                If LoadingHelper.bFirstShow = -1 Then LoadingHelper.ProgressBarPerformStep(70)
                Dim ra As New RevisionCommandUtil(AzData.workspaceDataList, AzData.workspaceDataList.LawViewMainLawDataList)
                ra.DivisionAllRevisionCommand()
                If LoadingHelper.bFirstShow = -1 Then LoadingHelper.ProgressBarPerformStep(80)

            Else

                If LoadingHelper.bFirstShow = -1 Then LoadingHelper.ProgressBarPerformStep(55)
                ' This effective-date table drives the split. Each row has a DATE and a JOMUN, and
                ' the row whose JOMUN is "기본" is handled as the catch-all row.
                Dim dtMainLawDate As DataTable = AzData.ViewMainLawData.LawViewLawDataList.DataTable(LawViewDataListType.EFF_DATE_DLG)
                Dim OriginalOrg As String = lawViewData.LawViewHwpData(LawWorkDetType.ORG).HwpData
                ' The selected effective date is changed on every pass of the loop and restored
                ' from this value once the loop ends.
                Dim selectDate As String = AzData.workspaceDataList.LawViewMainLawDataList.LawSelectEFDate
                Dim lawViewDataCMPTAB As LawViewMainLawDataSub = AzData.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil.GetLawData()
                ' The NEWCMP document is copied into each new entry so that every date gets the
                ' same comparison text.
                Dim CMPTABMOD As String = lawViewDataCMPTAB.LawViewHwpData(LawWorkDetType.NEWCMP).HwpData
                Dim parser As DocumentParser = AzData.revCoreData.getDocumentParser(LawWorkDetType.REVCONT, LawViewType.MAIN, True)
                parser.toObject(AzData.HwpRevContHwpData, False, True) 'document에서 필요한 text와 속성까지 parse한 뒤 줬던 데이타로 다시 return.

                If LoadingHelper.bFirstShow = -1 Then LoadingHelper.ProgressBarPerformStep(65)

                If AzData.revCoreData.m_body_ctxt_data.OriginalPart Is Nothing Then AzData.revCoreData.m_body_ctxt_data.OriginalPart = New bodyPartContexts
                If AzData.revCoreData.m_body_ctxt_data.ModifiedPart Is Nothing Then AzData.revCoreData.m_body_ctxt_data.ModifiedPart = New bodyPartContexts

                ' updateRevisionCommand reads m_revl_grp_list for every row, so this analysis has
                ' to finish before the loop.
                Dim ca As CommandAnalyzer = New CommandAnalyzer(AzData.revCoreData, AzData.revCoreData.m_revl_grp_list, AzData.revCoreData.m_body_ctxt_data.OriginalPart.PartLawList, AzData.revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList)
                ca.analyze() 'structure를 생성
                If LoadingHelper.bFirstShow = -1 Then LoadingHelper.ProgressBarPerformStep(75)
                Dim sAllIndexDescList As New List(Of String), ilIndexTypeList As New List(Of Integer)
                ' Gathers into sAllIndexDescList the indices named by every row except "기본",
                ' walking the rows from last to first. The "기본" row later keeps only commands that
                ' none of these indices claim.
                For i2 As Integer = dtMainLawDate.Rows.Count - 1 To 0 Step -1
                    If dtMainLawDate.Rows(i2)("JOMUN") <> "기본" Then
                        getIncludedIndiesList(CType(dtMainLawDate.Rows(i2)("JOMUN"), String), sAllIndexDescList, ilIndexTypeList, True, True)
                    End If
                Next
                If LoadingHelper.bFirstShow = -1 Then LoadingHelper.ProgressBarPerformStep(85)

                ' Each row becomes one new law data entry named "본문1" for that row's DATE. The
                ' selected date is set first so that the entry and the command division work on
                ' that date.
                For i As Integer = 0 To dtMainLawDate.Rows.Count - 1
                    AzData.workspaceDataList.LawViewMainLawDataList.LawSelectEFDate = dtMainLawDate.Rows(i)("DATE")
                    AzData.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil.LawDataAdd(AzData.ViewMainLawData.LawName, "본문1", True, "", "", "", LawViewDataFileStateType.LAWSELF, LawViewDataFileType.CHANGE_PART, LawRevPartType.ORG, dtMainLawDate.Rows(i)("DATE"))
                    AzData.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil.GetLawData().LawViewHwpData(LawWorkDetType.NEWCMP).HwpData = CMPTABMOD
                    ' Only the first entry receives the original law text. Later entries start
                    ' with empty ORG and NEW slots, so the original appears once.
                    If i = 0 Then
                        AzData.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil.GetLawData().LawViewHwpData(LawWorkDetType.ORG).HwpData = OriginalOrg
                    Else
                        AzData.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil.GetLawData().LawViewHwpData(LawWorkDetType.ORG).HwpData = ""
                    End If
                    AzData.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil.GetLawData().LawViewHwpData(LawWorkDetType.NEW).HwpData = ""

                    ' The row count is passed through: with a single row every attachment is
                    ' copied, and with more rows only the attachments its kept commands add are
                    ' copied.
                    Dim sNewRevContHwpData As String = updateRevisionCommand(AzData.HwpRevContHwpData, dtMainLawDate.Rows(i)("JOMUN"), sAllIndexDescList, dtMainLawDate.Rows.Count)

                    AzData.workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil.GetLawData().LawViewHwpData(LawWorkDetType.REVCONT).HwpData = sNewRevContHwpData

                    ' A new RevisionCommandUtil runs for each entry after its REVCONT document is
                    ' set, so each date's commands are divided into that date's entry.
                    Dim cra As New RevisionCommandUtil(AzData.workspaceDataList, AzData.workspaceDataList.LawViewMainLawDataList)
                    cra.DivisionAllRevisionCommand()
                Next
                AzData.workspaceDataList.LawViewMainLawDataList.LawSelectEFDate = selectDate
            End If

            If LoadingHelper.bFirstShow = -1 Then LoadingHelper.ProgressBarPerformStep(90)

        Catch ex1 As Threading.ThreadAbortException
        Catch ex2 As Threading.ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds a revision command HWP document that keeps only the New_Designated commands
    ''' belonging to one row, plus heading groups of any other type, the saved contents block and
    ''' the matching attachments. It returns the styled HWP data. joIndexDescList is the row's
    ''' JOMUN, and "기본" means that commands claimed by no other row are kept, using allIndexDescList
    ''' as the claimed indices.
    ''' </summary>
    Public Function updateRevisionCommand(ByVal cmdOriginalHwpData As String _
                                          , ByVal joIndexDescList As String _
                                          , ByVal allIndexDescList As List(Of String) _
                                          , ByVal totalCount As Integer) As String

        Dim utilHwp As New LEHwpEdit

        Dim hwpData As String = ""

        Try

            Dim commanddoc_name As String = UtilContents.getRevDocTitle(AzData.revCoreData.m_doc_name, AzData.revCoreData.m_docm_grp, AzData.revCoreData.m_docm_type, AzData.revCoreData.m_docm_etcn, AzData.revCoreData.m_rev_type, True)

            ' The original command document is loaded into the editor. It is read for the contents
            ' cell here, and then cleared and rewritten below.
            utilHwp.UtilHwp.SetData(cmdOriginalHwpData)

            Dim remainedContentHwpdName As String = ""

            Dim hwpCmd As New HwpRevisedCommand(AzData.revCoreData.m_doc_name, AzData.revCoreData.m_docm_grp, AzData.revCoreData.m_docm_type, AzData.revCoreData.m_docm_subn, AzData.revCoreData.m_rev_type, AzData.revCoreData.m_docm_etcn)

            Dim cellStartPos As Integer = 0
            Dim cellEndPos As Integer = 0
            ' Finds the span of the Contents_Cmd cell. When it is not empty (start before end),
            ' the block up to end minus one is saved as HWP data so it can be appended again after
            ' the document is cleared.
            hwpCmd.getContPosHwp(utilHwp, RevionCommandContextType.Contents_Cmd, cellStartPos, cellEndPos)
            If cellStartPos < cellEndPos Then
                utilHwp.UtilHwp.SelectBlock(cellStartPos, cellEndPos - 1)
                remainedContentHwpdName = utilHwp.UtilHwp.GetData(True)
            End If

            Dim iList As Integer, ipara As Integer, iPos As Integer

            utilHwp.UtilHwp.MovePos(3)
            utilHwp.UtilHwp.GetPos(iList, ipara, iPos)

            Dim allIndexDescList2 As New List(Of String)
            Dim allIndexTypeList As New List(Of LawPartType)

            Dim cmdGroupList As New List(Of RevCommandGroup)
            Dim bisAllList As Boolean = False

            Dim reDesignatedDescList As New List(Of String)

            ' "기본" switches to catch-all mode: a command is kept when its first index matches none
            ' of the indices claimed by other rows.
            If joIndexDescList.Equals("기본") Then
                bisAllList = True
            End If

            ' Each group is cloned with an empty command list. A group of any type other than
            ' New_Designated is kept with no commands, so only its heading text (m_rev_indi_sbr)
            ' is written below.
            For Each joGroup As RevCommandGroup In AzData.revCoreData.m_revl_grp_list

                Dim newJoGroup As New RevCommandGroup
                newJoGroup = CType(joGroup.Clone, RevCommandGroup)
                newJoGroup.m_revl_indi_list = New List(Of RevCommandPart)

                If Not joGroup.m_revl_indi_type = RevCommandDescType.New_Designated Then
                    cmdGroupList.Add(newJoGroup)
                    Continue For
                End If

                Dim joIndexDesc As String = ""
                ' Each command is cloned with an empty index list, and only its first index
                ' decides whether it is kept.
                For Each rc As RevCommandPart In joGroup.m_revl_indi_list

                    Dim newJoCommand As New RevCommandPart
                    newJoCommand = CType(rc.Clone, RevCommandPart)
                    newJoCommand.m_indx_desc_list = New List(Of String)

                    Dim bJoMoonExisted As Boolean = False
                    If Not rc.m_indx_desc_list Is Nothing AndAlso rc.m_indx_desc_list.Count > 0 Then
                        Dim actualJoIndexDesc As String = rc.m_indx_desc_list(0)

                        Dim bJoExist As Boolean = False
                        joIndexDesc = actualJoIndexDesc
                        Dim designatedDescList As New List(Of String)
                        Dim designatedDescListIndexList As New List(Of Integer)

                        If bisAllList Then
                            designatedDescList = allIndexDescList
                        Else
                            ' Outside catch-all mode, the indices to match come from this row's
                            ' JOMUN, expanded by getIncludedIndiesList.
                            getIncludedIndiesList(joIndexDescList, designatedDescList, designatedDescListIndexList, True, True)
                        End If

                        ' Matching ignores spaces and requires a prefix match whose remainder does
                        ' not start with "의". With the index "제3조", "제3조제1항" leaves "제1항" and
                        ' matches, while "제3조의2" leaves "의2" and does not.
                        For Each di As String In designatedDescList
                            If (actualJoIndexDesc.Replace(" ", "").StartsWith(di.Replace(" ", ""))) _
                                    And (Not actualJoIndexDesc.Replace(" ", "").Trim.Replace(di.Replace(" ", ""), "").StartsWith("의")) Then '가지번호 지정하여 요청한 경우. Like 제01조1.
                                bJoExist = True
                                ' In catch-all mode the first match means another row claims the
                                ' command, so the loop stops and the command is dropped. In row
                                ' mode each matching entry adds the index again, so two
                                ' overlapping entries add it twice.
                                If bisAllList Then Exit For
                                bJoMoonExisted = True
                                newJoCommand.m_indx_desc_list.Add(actualJoIndexDesc)
                            End If
                        Next
                        ' In catch-all mode a command that no other row claims is kept under its
                        ' own first index.
                        If bisAllList And Not bJoExist Then
                            bJoMoonExisted = True
                            newJoCommand.m_indx_desc_list.Add(actualJoIndexDesc)
                        End If
                    End If

                    If bJoMoonExisted Then

                        ' For each kept command that adds an article or an attachment in the
                        ' CONTENTS area, every index starting with "별표" or "별지" is recorded once.
                        ' This list decides which attachments are copied when there is more than
                        ' one date.
                        For Each preDesignatedDesc As String In rc.m_indx_desc_list
                            If (rc.m_rev_type = LawRevPartType.REV_TYPE_ADD_JOMOON Or rc.m_rev_type = LawRevPartType.REV_TYPE_ADD_BYULPYOJI) _
                                    AndAlso (rc.m_rev_area = LawRevPartArea.CONTENTS) _
                                    AndAlso (Not reDesignatedDescList.Contains(preDesignatedDesc)) Then

                                If preDesignatedDesc.StartsWith("별표") Or preDesignatedDesc.StartsWith("별지") Then
                                    reDesignatedDescList.Add(preDesignatedDesc)
                                End If
                            End If
                        Next

                    Else
                        Continue For
                    End If

                    If newJoCommand.m_indx_desc_list.Count > 0 Then
                        ' Only the first kept command of a group that starts with the SameAs
                        ' marker is rewritten here. This needs a non-blank index taken from the
                        ' group's commands.
                        If newJoGroup.m_revl_indi_list.Count = 0 AndAlso joIndexDesc.Trim.Length > 0 Then '첫번째 명령
                            If newJoCommand.m_rev_indi.Trim.StartsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.SameAs) Then '"개정개정법률"과 같을 때 사용# "제×조제1항"과 같을 때 사용
                                ' The text needs at least three space-separated tokens. The second
                                ' token is the abbreviation, and it is removed together with the
                                ' marker, so "SameAs X rest" becomes "rest".
                                If newJoCommand.m_rev_indi.Split(" ").Length > 2 Then
                                    Dim commandContentsAbbr As String = newJoCommand.m_rev_indi.Split(" ")(1)
                                    newJoCommand.m_rev_indi = newJoCommand.m_rev_indi.Replace(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.SameAs & " " & newJoCommand.m_rev_indi.Split(" ")(1) & " ", "").Trim

                                    If commandContentsAbbr.Trim.Length > 0 Then
                                        ' After renewIndexTypeList fills the two lists from
                                        ' joIndexDesc, the header joins the list entries from the
                                        ' first one up to and including the first entry whose type
                                        ' equals the abbreviation's type. If no type matches,
                                        ' every entry is joined.
                                        renewIndexTypeList(allIndexDescList2, allIndexTypeList, joIndexDesc)
                                        Dim itemCodeType As LawPartType = ITEM_ABBR_TYPE(commandContentsAbbr)
                                        Dim headerForAbbr As String = ""
                                        For j1 As Integer = 0 To allIndexTypeList.Count - 1
                                            Dim newtype As LawPartType = allIndexTypeList(j1)
                                            If allIndexDescList2.Count > j1 Then headerForAbbr = headerForAbbr & allIndexDescList2(j1)
                                            If newtype = itemCodeType Then Exit For
                                        Next
                                        If headerForAbbr.Trim.Length > 0 Then
                                            newJoCommand.m_rev_indi = headerForAbbr & newJoCommand.m_rev_indi.Trim
                                        End If
                                    End If
                                End If
                            End If
                        End If

                        newJoGroup.m_revl_indi_list.Add(newJoCommand)
                    Else
                        Continue For
                    End If
                Next

                ' A New_Designated group with no kept commands is dropped entirely.
                If newJoGroup.m_revl_indi_list.Count > 0 Then
                    cmdGroupList.Add(newJoGroup)
                End If

            Next

            ' The whole document is selected and deleted, so writing starts from an empty
            ' document. The contents block and the attachments are added back at the end.
            If False And cellStartPos > 0 Then
                utilHwp.UtilHwp.SelectBlock(0, cellStartPos - 1)
            Else
                utilHwp.UtilHwp.SelectAll()
            End If

            utilHwp.UtilHwp.Delete()

            utilHwp.UtilHwp.MovePos(2)

            Dim lastSbr As String = ""

            ' A LawName group carrying the document title is put first, unless the first group's
            ' heading already contains that title.
            If commanddoc_name.Length > 0 AndAlso cmdGroupList IsNot Nothing AndAlso cmdGroupList.Count > 0 Then
                If Not cmdGroupList(0).m_rev_indi_sbr.ToString.Trim.Contains(commanddoc_name.Trim) Then
                    Dim firstGroup As New RevCommandGroup
                    firstGroup.m_rev_indi_sbr.Append(commanddoc_name)
                    firstGroup.m_revl_indi_type = RevCommandDescType.LawName
                    cmdGroupList.Insert(0, firstGroup)
                End If
            End If

            For Each joGroup As RevCommandGroup In cmdGroupList

                ' Groups without commands write only their heading, and only when the heading has
                ' text.
                If joGroup.m_revl_indi_list Is Nothing OrElse joGroup.m_revl_indi_list.Count = 0 Then
                    If joGroup.m_rev_indi_sbr.ToString.Trim.Length > 0 Then

                        ' Every heading starts from left alignment, 14-point non-bold ShinMyungJo
                        ' and style 9. The branches below override this for the title.
                        utilHwp.UtilHwp.SetAlignType(0)
                        utilHwp.UtilHwp.hwpCtrlSetFont(14, DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2, False, False, False, "")
                        utilHwp.UtilHwp.setFontSize(14)
                        utilHwp.UtilHwp.setFontBold(False)
                        utilHwp.UtilHwp.ApplyStyle(9, False)
                        Dim isChapa As Boolean = False
                        ' The title group uses alignment type 3 and 16-point bold.
                        If joGroup.m_revl_indi_type = RevCommandDescType.LawName Then
                            utilHwp.UtilHwp.SetAlignType(3)
                            utilHwp.UtilHwp.setFontSize(16)
                            utilHwp.UtilHwp.hwpCtrlSetFont(16, DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2, False, True, False, "")
                            utilHwp.UtilHwp.setFontBold(True)
                        ElseIf (Not joGroup.m_revl_indi_type = RevCommandDescType.JOMUN_DECL_NOLAW) AndAlso (UtilString.removeBlank(joGroup.m_rev_indi_sbr.ToString.Trim).Equals("부칙") Or UtilString.removeBlank(joGroup.m_rev_indi_sbr.ToString.Trim).Equals("附則")) Then
                            isChapa = True
                            utilHwp.UtilHwp.InsertEnter()
                            utilHwp.UtilHwp.InsertEnter()
                        End If

                        ' A heading is written only when it differs from the last text written, so
                        ' a heading repeated in consecutive groups is printed once.
                        If Not joGroup.m_rev_indi_sbr.ToString.Trim.Equals(lastSbr) Then
                            utilHwp.UtilHwp.InsertText(UtilString.NTrim(joGroup.m_rev_indi_sbr.ToString))

                            lastSbr = joGroup.m_rev_indi_sbr.ToString
                        End If

                        If joGroup.m_revl_indi_type = RevCommandDescType.LawName Then
                            utilHwp.UtilHwp.InsertEnter()
                        Else
                            If isChapa Then
                                utilHwp.UtilHwp.InsertEnter()
                            Else

                                Dim bAppendiRelated As Boolean = False
                                For Each rc As RevCommandPart In joGroup.m_revl_indi_list
                                    If rc.m_rev_type = LawRevPartType.REV_TYPE_ADD_JOMOON Or rc.m_rev_type = LawRevPartType.REV_TYPE_ADD_BYULPYOJI Then
                                        bAppendiRelated = True
                                    End If
                                Next
                                If bAppendiRelated = True And (joGroup.Contents.ToString.Trim.Length > 0 Or Not joGroup.m_cont_hwp_data Is Nothing) Then
                                    utilHwp.UtilHwp.InsertEnter()
                                    utilHwp.UtilHwp.InsertCommandHwpData(joGroup.m_cont_hwp_data)
                                End If
                            End If
                        End If

                    End If
                Else
                    ' Groups with commands join all their command texts into one paragraph in the
                    ' same base format used for headings.
                    utilHwp.UtilHwp.SetAlignType(0)
                    utilHwp.UtilHwp.hwpCtrlSetFont(14, DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2, False, False, False, "")
                    utilHwp.UtilHwp.setFontSize(14)
                    utilHwp.UtilHwp.setFontBold(False)
                    utilHwp.UtilHwp.ApplyStyle(9, False)

                    Dim lastIndexDesc As String = ""
                    For iCmd As Integer = 0 To joGroup.m_revl_indi_list.Count - 1
                        Dim joCmd As RevCommandPart = joGroup.m_revl_indi_list(iCmd)
                        ' A command is skipped when its text, minus the last three characters,
                        ' equals that of the previous command. Both texts must be longer than
                        ' three characters when trimmed. The previous text has already had its
                        ' ending replaced in the previous pass.
                        If iCmd > 0 AndAlso (Not joCmd.m_rev_indi Is Nothing) AndAlso joCmd.m_rev_indi.Trim.Length > 3 AndAlso (Not joGroup.m_revl_indi_list(iCmd - 1) Is Nothing) AndAlso (Not joGroup.m_revl_indi_list(iCmd - 1).m_rev_indi Is Nothing) AndAlso joGroup.m_revl_indi_list(iCmd - 1).m_rev_indi.Trim.Length > 3 Then
                            If joGroup.m_revl_indi_list(iCmd - 1).m_rev_indi.Substring(0, joGroup.m_revl_indi_list(iCmd - 1).m_rev_indi.Length - 3).Equals(joCmd.m_rev_indi.Substring(0, joCmd.m_rev_indi.Length - 3)) Then
                                Continue For
                            End If
                        End If

                        ' Any existing connector or end marker is removed first. The code treats
                        ' each of these three endings as three characters long.
                        If (joCmd.m_rev_indi.Trim.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectWith_2)) _
                                Or (joCmd.m_rev_indi.Trim.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectWith_1)) _
                                Or (joCmd.m_rev_indi.Trim.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.EndOf)) Then
                            joCmd.m_rev_indi = joCmd.m_rev_indi.Trim.Substring(0, joCmd.m_rev_indi.Trim.Length - 3)
                        End If

                        ' Endings alternate by position. With three commands, command 0 gets
                        ' ConnectWith_2, command 1 gets ConnectWith_1 and command 2 gets EndOf. A
                        ' text that already ends with a comma or a period is left as it is.
                        If Not joCmd.m_rev_indi.Trim.EndsWith(",") And Not joCmd.m_rev_indi.Trim.EndsWith(".") Then
                            If iCmd = joGroup.m_revl_indi_list.Count - 1 Then
                                joCmd.m_rev_indi = joCmd.m_rev_indi & RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.EndOf
                            ElseIf iCmd Mod 2 = 0 Then
                                joCmd.m_rev_indi = joCmd.m_rev_indi & RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectWith_2
                            Else
                                joCmd.m_rev_indi = joCmd.m_rev_indi & RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectWith_1
                            End If
                        End If

                        ' The first command, when it begins with the SameAs marker, loses the
                        ' marker and its abbreviation and is prefixed with its parent index path.
                        If iCmd = 0 And joCmd.m_rev_indi.Trim.StartsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.SameAs) Then '"개정개정법률"과 같을 때 사용# "제×조제1항"과 같을 때 사용
                            If joCmd.m_rev_indi.Split(" ").Length > 2 Then
                                joCmd.m_rev_indi = joCmd.m_rev_indi.Replace(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.SameAs & " " & joCmd.m_rev_indi.Split(" ")(1) & " ", "").Trim
                            End If

                            Dim itemDescInCmd As String = splitIndexDescInCommand(joCmd.m_rev_indi.Trim)
                            renewIndexTypeList(allIndexDescList2, allIndexTypeList, itemDescInCmd)
                            ' The list now ends with the command's own index, which the command already starts with.
                            Dim parentDesc As String = ITEM_DESC_IN_REVL(allIndexDescList2, allIndexTypeList)
                            If parentDesc.EndsWith(itemDescInCmd) Then parentDesc = parentDesc.Substring(0, parentDesc.Length - itemDescInCmd.Length)
                            joCmd.m_rev_indi = parentDesc & joCmd.m_rev_indi.Trim
                        End If

                        ' Command texts are joined with single spaces.
                        If lastIndexDesc.Length > 0 Then lastIndexDesc = lastIndexDesc & " "

                        lastIndexDesc = lastIndexDesc & joCmd.m_rev_indi
                    Next

                    ' When trailing commands were skipped as duplicates, the joined text ends in a
                    ' connector, which is replaced by EndOf. For example, with two commands where
                    ' the second is skipped, the text ends in ConnectWith_2 and that ending
                    ' becomes EndOf.
                    If lastIndexDesc.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectWith_1) _
                         Or lastIndexDesc.EndsWith(RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.ConnectWith_2) Then
                        lastIndexDesc = lastIndexDesc.Substring(0, lastIndexDesc.Length - 3) & RevisionCompareDefine.DOC_COMMAND_PRESERVED_TEXT.EndOf
                    End If
                    If Not lastIndexDesc.Trim.Equals(lastSbr) Then
                        utilHwp.UtilHwp.InsertText(UtilString.NTrim(lastIndexDesc))
                    End If
                    lastSbr = lastIndexDesc

                    ' When any command in the group adds an article or an attachment, and the
                    ' group has content text or content HWP data, that content is inserted after
                    ' the command paragraph.
                    Dim bAppendiRelated2 As Boolean = False
                    For Each rc As RevCommandPart In joGroup.m_revl_indi_list
                        If rc.m_rev_type = LawRevPartType.REV_TYPE_ADD_JOMOON Or rc.m_rev_type = LawRevPartType.REV_TYPE_ADD_BYULPYOJI Then
                            bAppendiRelated2 = True
                            Exit For
                        End If
                    Next

                    If bAppendiRelated2 = True And (joGroup.Contents.ToString.Trim.Length > 0 Or Not joGroup.m_cont_hwp_data Is Nothing) Then
                        utilHwp.UtilHwp.InsertEnter()
                        utilHwp.UtilHwp.InsertCommandHwpData(joGroup.m_cont_hwp_data)
                    End If
                End If

                ' Every group, written or not, ends with a paragraph break.
                utilHwp.UtilHwp.InsertEnter()
            Next

            ' The saved contents block goes at the end, after one empty line. When the last
            ' paragraph holds text or an object, the code first ends that paragraph so the block
            ' does not join it.
            If remainedContentHwpdName IsNot Nothing AndAlso remainedContentHwpdName.Length > 0 Then
                utilHwp.UtilHwp.MoveFileEnd()
                If utilHwp.UtilHwp.GetParaText(-1).Trim.Length > 0 OrElse utilHwp.UtilHwp.hasObjectInLine(-1) Then
                    utilHwp.UtilHwp.MoveParaEnd()
                    utilHwp.UtilHwp.InsertText(vbCrLf)
                End If
                utilHwp.UtilHwp.InsertText(vbCrLf)
                utilHwp.UtilHwp.appendHwpData(remainedContentHwpdName, False)

            End If

            Dim cmtDocName As String = UtilContents.getRevDocTitle(AzData.revCoreData.m_doc_name, AzData.revCoreData.m_docm_grp, AzData.revCoreData.m_docm_type, AzData.revCoreData.m_docm_etcn, AzData.revCoreData.m_rev_type, True)
            ' The title font is set after all text is written, using the same title that was
            ' computed at the start.
            hwpCmd.setFontEseldavo(utilHwp, cmtDocName, AzData.revCoreData.m_doc_name, AzData.revCoreData.m_rev_type)

            utilHwp.UtilHwp.MovePos(3)
            utilHwp.UtilHwp.GetPos(iList, ipara, iPos)
            ipara = utilHwp.UtilHwp.getLastPara


            Dim cmdHwpCmdutil As New HwpRevisedCommand
            Dim sbrList As New List(Of String)
            Dim sbrDescList As New List(Of String)
            Dim attachList As New List(Of String)
            Dim sbrTypeList As New List(Of Integer)
            ' Attachments are split from the original input document, not from the rewritten one,
            ' which no longer contains them.
            cmdHwpCmdutil.devidedAttachedContents(cmdOriginalHwpData, sbrList, sbrDescList, attachList, sbrTypeList)

            For i As Integer = 0 To sbrList.Count - 1
                Dim sbr As String = sbrList(i)
                If sbrDescList.Count > i Then

                    ' With a single date row, every attachment is appended, each after a paragraph
                    ' break when the last paragraph holds text or an object.
                    If totalCount = 1 Then
                        utilHwp.UtilHwp.MoveFileEnd()
                        If utilHwp.UtilHwp.GetParaText(-1).Trim.Length > 0 OrElse utilHwp.UtilHwp.hasObjectInLine(-1) Then
                            utilHwp.UtilHwp.MoveParaEnd()
                            utilHwp.UtilHwp.InsertText(vbCrLf)
                        End If
                        utilHwp.UtilHwp.InsertHWPFileData(sbrDescList(i))
                    Else
                        ' With more than one date, an attachment is inserted only when a kept
                        ' command added it. A name followed by "의" or a digit is a differently
                        ' numbered attachment and is not taken.
                        For Each di As String In reDesignatedDescList
                            Dim designatedDesc As String = UtilString.TrimDblSpace(di)
                            Dim attachDesc As String = UtilString.TrimDblSpace(sbr)
                            ' For example, with the attachment name "별표1", a recorded "별표1"
                            ' matches, while "별표12" is rejected because a digit follows the name,
                            ' and "별표1의2" is rejected by the "의" check.
                            If designatedDesc.StartsWith(attachDesc) AndAlso (designatedDesc.Length = attachDesc.Length OrElse Not Char.IsDigit(designatedDesc(attachDesc.Length))) AndAlso Not di.StartsWith(sbr & "의") Then
                                utilHwp.UtilHwp.InsertHWPFileData(sbrDescList(i))
                                Exit For
                            End If
                        Next
                    End If
                End If
            Next

            ' Before the data is read out, objects are set not to be treated as characters and
            ' blank pages are removed.
            utilHwp.UtilHwp.SetCtrlObjectTreatAsCharAll(False)
            utilHwp.UtilHwp.removeBlankPage()

            hwpData = utilHwp.UtilHwp.GetData(False)

            ' The final HWP data goes through the REVCONT style factory, so the returned document
            ' carries the same styling as other revision content documents.
            Dim styleHwp As New StyleFactory(LawViewType.MAIN, LawWorkDetType.REVCONT, AzData.workspaceDataList, OutDocumentType.CLS, False)
            hwpData = styleHwp.onStyleHwp(hwpData)

        Catch ex1 As Threading.ThreadAbortException
        Catch ex2 As Threading.ThreadInterruptedException
            ' Unlike the Subs in this class, this function passes thread abort and interrupt on to
            ' its caller.
            Throw
        Catch ex As Exception
            Throw ex
        Finally
            ' The editor is disposed on every path, including when an exception is thrown.
            utilHwp.Dispose()
        End Try


        Return hwpData

    End Function


    ''' <summary>
    ''' Does nothing in this class.
    ''' </summary>
    Friend Overrides Sub DataEtcProcess()
    End Sub

End Class
