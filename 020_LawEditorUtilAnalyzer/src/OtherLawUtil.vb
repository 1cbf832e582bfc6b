' Builds one HWP document holding the revision text for every list entry marked LawIsExec,
' followed by each entry's attachment forms labelled with running numbers. A template is opened in
' rfThis, and each entry's output from CreateTabeobAllRevisionCommand is appended there. When the
' caller passes sTableData, each entry's base table, headed by its name, is also gathered in
' rfSource and handed back through that argument. For the OtherDiffTabeob revision type a combined
' title is put at the top and the shared LawName is overwritten; for other types a "(다른 …의 개정)"
' prefix goes on the first non-empty paragraph.
Imports LawEditor.Biz.Structure.View
Imports LawEditor.Biz.Structure
Imports LawEditor.Util.Com
Imports LawEditor.FrameWork.Resource
Imports LawEditor.Biz.Diff
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork

Public Class OtherLawUtil

    ''' <summary>
    ''' Supplies the entry list, the law type settings and the LawName, which TabeobRevContentCreate
    ''' may overwrite for every holder of this object.
    ''' </summary>
    Private workspaceDataList As LawViewMainList

    Public Sub New(ByVal workspaceDataList As LawViewMainList)
        Me.workspaceDataList = workspaceDataList
    End Sub

    ''' <summary>
    ''' Starts as an empty string, so a swallowed thread interrupt returns "". It returns Nothing
    ''' when the list has no entries.
    ''' </summary>
    Public Function TabeobRevContentCreate(Optional ByRef sTableData As String = Nothing) As String
        TabeobRevContentCreate = ""
        ' Counts the sections added so far and is passed to each revision-command call. Starting
        ' at 1 means only the second and later sections get a line break in front.
        Dim iPage As Integer = 1
        Using rfThis As New LEHwpEdit, rfSource As New LEHwpEdit
            Try

                rfThis.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder(), RFiles.COM_TMPT_01), UtilHwpCtrl.OpenModeType.modeEditMode, False)

                Dim listDatas As List(Of LawViewMainLawData) = workspaceDataList.LawViewMainDataListTabeob
                Dim dtCompareTabeobFile As DataTable = workspaceDataList.LawViewMainLawDataList.LawViewLawDataList.DataTable(LawViewDataListType.ComparingTablesBook)
                Dim nameTail As String
                Dim revCmdCreator As RevisionCommandUtil
                Dim sDocData As String
                Dim iExec As Integer = 0
                Dim iTabeob As Integer = 0
                Dim name As String = ""
                ' Labelled attachments are held here and appended only after all sections, so
                ' every form follows the last revision text.
                Dim tabeobData As New List(Of String)
                Dim attachDatas As List(Of String)
                Dim attachTexts As List(Of String)
                Dim attachLines As List(Of String)
                Dim attachNumbers As List(Of Integer)
                Dim arrRevCmds As New HwpRevisedCommand()

                If listDatas.Count > 0 Then
                    ' The table template is opened only when entries exist.
                    rfSource.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder(), RFiles.COM_TBL_02), UtilHwpCtrl.OpenModeType.modeEditMode, False)

                    For i As Integer = 0 To listDatas.Count - 1
                        Dim lawOtherData As LawViewMainLawData = listDatas(i)
                        ' The progress bar advances once for every entry, skipped ones included,
                        ' so its steps match listDatas.Count.
                        LoadingHelper.ProgressBarPerformStep("")

                        If Not lawOtherData.LawIsExec Then
                            Continue For
                        End If

                        ' Keeps the first executed entry's name for the combined title; later
                        ' names are ignored.
                        If name.Length = 0 Then
                            name = lawOtherData.LawName
                        End If
                        iExec += 1

                        sDocData = ""
                        ' A new creator is made for each entry, and its sCmdATFMTableData is read
                        ' after CreateTabeobAllRevisionCommand has run on it.
                        revCmdCreator = New RevisionCommandUtil(workspaceDataList, lawOtherData)
                        Using rvTable As New LEHwpEdit
                            Try

                                ' Tables are gathered only when the caller passed a non-Nothing
                                ' argument; with the Optional default this step is skipped.
                                If Not sTableData Is Nothing Then

                                    rvTable.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder(), RFiles.COM_TBL_02), UtilHwpCtrl.OpenModeType.modeEditMode, False)
                                    rvTable.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Both, "")
                                    If lawOtherData.LawViewLawSubUtil(LawViewType.Base, Nothing).GetLawData("") IsNot Nothing AndAlso lawOtherData.LawViewLawSubUtil(LawViewType.Base, Nothing).GetLawData("").LawViewHwpData IsNot Nothing Then
                                        rvTable.UtilHwp.InsertData(lawOtherData.LawViewLawSubUtil(LawViewType.Base, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.Table).HwpData)
                                    End If
                                    Dim cmtext As String = rvTable.UtilHwp.GetText(False).Trim()
                                    ' Only a table whose trimmed text splits into more than three
                                    ' CRLF pieces gets a heading and is copied into rfSource.
                                    If UtilString.splitContents(cmtext, vbCrLf, True).Count > 3 Then
                                        Dim sformat As String = ""
                                        ' Heading text: entry name, a space, the PartRev marker,
                                        ' the law type suffix, then "안".
                                        sformat = String.Concat(lawOtherData.LawName, " ", RevisionCompareDefine.DOC_COMMAND_REV_TYPE.PartRev, UtilContents.getLawTypeAdditionalDesc(Me.workspaceDataList.LawViewMainLawDataList.LawTopType, Me.workspaceDataList.LawViewMainLawDataList.LawType, Me.workspaceDataList.LawViewMainLawDataList.LawLawTypeEtcName), "안")
                                        rvTable.UtilHwp.MoveToBegin()
                                        rvTable.UtilHwp.MoveParaBegin()
                                        rvTable.UtilHwp.InsertText(sformat)
                                        rvTable.UtilHwp.InsertEnter(True)
                                        rvTable.UtilHwp.MoveParaBegin()
                                        ' Selects the new heading paragraph so that the alignment,
                                        ' bold and 16-point size apply only to it; Cancel then
                                        ' ends the selection.
                                        rvTable.UtilHwp.HwpRun("Select")
                                        rvTable.UtilHwp.MoveParaEnd()
                                        rvTable.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Both, "")
                                        rvTable.UtilHwp.setFontBold(True, "")
                                        rvTable.UtilHwp.setFontSize(16, "")
                                        rvTable.UtilHwp.Cancel()
                                        ' The first table replaces rfSource's still-empty template
                                        ' content, and later ones are inserted. The page move
                                        ' places the next table after the current one.
                                        If rfSource.UtilHwp.GetText(False).Trim.Length = 0 Then
                                            rfSource.UtilHwp.SetData(rvTable.UtilHwp.GetData(False), False)
                                        Else
                                            rfSource.UtilHwp.InsertHWPFileData(rvTable.UtilHwp.GetData(False))
                                        End If
                                        rfSource.UtilHwp.DeleteBlankPara()
                                        rfSource.UtilHwp.MovePageDown()
                                    End If
                                End If

                                If lawOtherData.LawIsExec Then
                                    sDocData = revCmdCreator.CreateTabeobAllRevisionCommand(iPage, iTabeob)
                                End If

                                ' Appends at the document end after trimming trailing line breaks.
                                rfThis.UtilHwp.MoveToEnd()
                                rfThis.UtilHwp.DeleteCrLf(0, True)
                                If iPage > 1 Then
                                    rfThis.UtilHwp.InsertText(vbCrLf)
                                End If
                                rfThis.UtilHwp.InsertData(sDocData)
                                iPage += 1

                                If lawOtherData.LawIsExec Then

                                    Using tabeobEdit As New LEHwpEdit()
                                        Try

                                            attachTexts = New List(Of String)
                                            attachDatas = New List(Of String)
                                            attachLines = New List(Of String)
                                            attachNumbers = New List(Of Integer)

                                            ' Splits the attached content into four parallel
                                            ' lists; only attachDatas is used below.
                                            arrRevCmds.devidedAttachedContents(revCmdCreator.sCmdATFMTableData, attachTexts, attachDatas, attachLines, attachNumbers)

                                            ' Labels come from iTabeob as it stands after the
                                            ' revision-command call: iTabeob - attachDatas.Count +
                                            ' j + 1. For example, with iTabeob 5 and two
                                            ' attachments the labels are 별지 4 and 별지 5.
                                            For j As Integer = 0 To attachDatas.Count - 1
                                                Dim sTabeobdata As String = attachDatas(j)

                                                tabeobEdit.UtilHwp.SetData(sTabeobdata, False)
                                                ' Objects are treated as characters while the label
                                                ' is written at the top and are restored afterwards.
                                                tabeobEdit.UtilHwp.SetCtrlObjectTreatAsCharAll(True, False, False)
                                                tabeobEdit.UtilHwp.MoveFileTop()
                                                ' If the first paragraph holds text or an object,
                                                ' the label gets its own paragraph in front of it;
                                                ' otherwise it is written into the empty paragraph.
                                                If tabeobEdit.UtilHwp.GetParaText(-1).Trim.Length > 0 Or tabeobEdit.UtilHwp.hasObjectInLine(-1) Then
                                                    tabeobEdit.UtilHwp.InsertText("별지 " & (iTabeob - attachDatas.Count + j + 1))
                                                    tabeobEdit.UtilHwp.InsertEnter(True)
                                                Else
                                                    tabeobEdit.UtilHwp.InsertText("별지 " & (iTabeob - attachDatas.Count + j + 1))

                                                End If
                                                tabeobEdit.UtilHwp.SetCtrlObjectTreatAsCharAll(False, False, False)
                                                tabeobData.Add(tabeobEdit.UtilHwp.GetData(False))

                                            Next
                                        Catch ex As Exception
                                        End Try

                                    End Using

                                End If

                            Catch thex As Threading.ThreadAbortException
                            Catch thex As Threading.ThreadInterruptedException
                                ' Interrupts are passed on to the outer handler, which swallows
                                ' them and returns the initial "". The runtime raises
                                ' ThreadAbortException again at the end of its empty catch.
                                Throw
                            Catch ex As Exception
                                Throw ex
                            End Try
                        End Using
                    Next

                    ' The combined title needs at least one executed entry and the OtherDiffTabeob
                    ' type. Both sides of `And` are always evaluated.
                    If iExec > 0 And workspaceDataList.LawViewMainLawDataList.LawRevType = LawRevType.OtherDiffTabeob Then

                        Dim sTableLawName As String = ""
                        Dim sDesc As String = ""
                        ' For Decree or DecreeRegulation, a non-empty LawCPTOFINM_other is used as
                        ' the description; otherwise it is built from type, LawCPTOFINM and the
                        ' etc name.
                        If (workspaceDataList.LawViewMainLawDataList.LawType = LawType.Decree Or workspaceDataList.LawViewMainLawDataList.LawType = LawType.DecreeRegulation) AndAlso (Not workspaceDataList.LawViewMainLawDataList.LawCPTOFINM_other Is Nothing AndAlso workspaceDataList.LawViewMainLawDataList.LawCPTOFINM_other.Length > 0) Then
                            sDesc = workspaceDataList.LawViewMainLawDataList.LawCPTOFINM_other
                        Else
                            sDesc = UtilContents.getLawSubTypeFullDesc(workspaceDataList.LawViewMainLawDataList.LawType, workspaceDataList.LawViewMainLawDataList.LawCPTOFINM, workspaceDataList.LawViewMainLawDataList.LawLawTypeEtcName)
                        End If

                        sTableLawName = name
                        If iExec > 1 Then
                            ' With name "A" and three executed entries this gives "A 등 3개 "
                            ' followed by the description.
                            sTableLawName = String.Concat(sTableLawName, " 등 ", CStr(iExec), "개 ", sDesc)
                        End If
                        sTableLawName = String.Concat(sTableLawName, " ", RevisionCompareDefine.DOC_COMMAND_REV_TYPE.PartRev, UtilContents.getLawTypeAdditionalDesc(Me.workspaceDataList.LawViewMainLawDataList.LawTopType, Me.workspaceDataList.LawViewMainLawDataList.LawType, Me.workspaceDataList.LawViewMainLawDataList.LawLawTypeEtcName))

                        Dim sTableWorkName As String = ""
                        If Not workspaceDataList.LawViewMainLawDataList.LawName Is Nothing AndAlso workspaceDataList.LawViewMainLawDataList.LawName.Trim.Length > 0 AndAlso workspaceDataList.LawViewMainLawDataList.LawName.Contains(" 위한 ") Then
                            ' Keeps the current LawName up to and including " 위한 ", because
                            ' IndexOf + 4 covers that four-character marker. "X 위한 Y" becomes "X
                            ' 위한 ".
                            sTableWorkName = workspaceDataList.LawViewMainLawDataList.LawName.Substring(0, workspaceDataList.LawViewMainLawDataList.LawName.IndexOf(" 위한 ") + 4)
                        End If
                        ' Overwrites the shared LawName with the prefix plus the new title.
                        workspaceDataList.LawViewMainLawDataList.LawName = String.Concat(sTableWorkName, sTableLawName)
                        nameTail = String.Concat(workspaceDataList.LawViewMainLawDataList.LawName, " ", RevisionCompareDefine.DOC_COMMAND_TAIL_DESC.PartRev)

                        ' The title goes at the very top, followed by two paragraph breaks.
                        rfThis.UtilHwp.MoveFileTop()
                        rfThis.UtilHwp.InsertText(workspaceDataList.LawViewMainLawDataList.LawName)
                        rfThis.UtilHwp.InsertEnter(True)
                        rfThis.UtilHwp.InsertEnter(True)

                    End If

                    rfThis.UtilHwp.MoveFileEnd(False)

                    ' Blank attachment data is skipped; each of the others is inserted at the
                    ' current file end.
                    For Each tabeobContent As String In tabeobData
                        If tabeobContent.Trim.Length > 0 Then

                            rfThis.UtilHwp.MoveFileEnd(False)
                            rfThis.UtilHwp.InsertHWPFileData(tabeobContent)
                            rfThis.UtilHwp.MoveParaEnd()
                        End If
                    Next

                    '타법개정문에 (다른 법률의 개정) 문자 추가 내용...
                    If workspaceDataList.LawViewMainLawDataList.LawRevType <> LawRevType.OtherDiffTabeob Then

                        rfThis.UtilHwp.MoveFileTop()
                        ' The prefix uses the abbreviated law type description.
                        Dim findtext As String = String.Format("(다른 {0}의 개정) ", UtilContents.getLawTypeAbbrDesc_2(Me.workspaceDataList.LawViewMainLawDataList.LawTopType, Me.workspaceDataList.LawViewMainLawDataList.LawType, Me.workspaceDataList.LawViewMainLawDataList.LawLawTypeEtcName))
                        Dim eNo As String = rfThis.UtilHwp.getLastPara()
                        ' The scan stops at the last paragraph or after about twenty empty
                        ' paragraphs. If no non-empty paragraph is reached, no prefix is inserted.
                        Dim fuse As Integer = 0
                        Do
                            If rfThis.UtilHwp.GetParaText(-1).Length > 0 Then
                                rfThis.UtilHwp.MoveParaBegin()
                                rfThis.UtilHwp.InsertText(findtext)
                                Exit Do
                            Else
                                If rfThis.UtilHwp.GetPara() >= eNo Or fuse > 20 Then
                                    Exit Do
                                End If
                                fuse += 1
                                rfThis.UtilHwp.MoveNextPara()
                            End If
                        Loop
                    End If
                    '보완... 불필요한 1줄 여부 확인하여 제거....
                    rfThis.UtilHwp.removeBlankPage()
                    ' Blank pages are removed before the data is read.
                    TabeobRevContentCreate = rfThis.UtilHwp.GetData(False)
                Else
                    TabeobRevContentCreate = Nothing
                End If
            Catch thex As Threading.ThreadAbortException
            Catch thex As Threading.ThreadInterruptedException
            Catch ex As Exception
                Throw ex
            Finally
                ' Runs on success and on failure, so sTableData always receives rfSource's data
                ' once the Try has started, even when no table was gathered.
                sTableData = rfSource.UtilHwp.GetData(False)
            End Try

        End Using
    End Function

End Class
