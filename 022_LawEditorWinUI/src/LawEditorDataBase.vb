''' <summary>
''' Loads and saves the hwp editor contents of one law view type. Data moves between the per-key
''' records in LawViewMainLawData and the layout groups of a uDockBylOtherList. The current key is
''' read through Item(type, True) and written through Item(type, False). Every load runs the
''' LawEditorDataLoadPrev hook and then pushes each group's stored hwp data and position into its
''' editor. Saves pull data, position and modified flags back; when the current key has no record,
''' the shared sections go into the BODY record instead.
''' </summary>
Public MustInherit Class LawEditorDataBase
    Implements LawEditorDataUtil
    ''' <summary>
    ''' Owner of the layout groups, their editors and the move buttons; it also holds the current
    ''' key for each view type.
    ''' </summary>
    Protected LawEditorMain As uDockBylOtherList
    ''' <summary>
    ''' Source of the per-key records and of the file-wide LawFileModify flag that both save paths
    ''' set.
    ''' </summary>
    Protected LawViewMainLawData As Biz.Structure.View.LawViewMainLawData
    ''' <summary>
    ''' Fixed by each subclass constructor; it selects which record list and which current key this
    ''' instance works on.
    ''' </summary>
    Protected LawViewType As FrameWork.Com.LawViewType

    ''' <summary>
    ''' Subclass hook. The keyed load runs it before its record lookup, so an override that fills in
    ''' a missing current key changes which record is read. The stepped load runs it only after the
    ''' new key has been stored.
    ''' </summary>
    Public MustOverride Sub LawEditorDataLoadPrev()

    Public Sub New(ByVal uBylEditorList As uDockBylOtherList, ByVal LawViewType As FrameWork.Com.LawViewType)
        Me.LawEditorMain = uBylEditorList
        Me.LawViewType = LawViewType
        Me.LawViewMainLawData = uBylEditorList.LawViewMainLawData
    End Sub

    ''' <summary>
    ''' Steps to the previous or next checked record, stores its key as current, then reloads the
    ''' editors and buttons. If the current key is not in the list, FindIndex gives -1, so Prev
    ''' becomes -2 and does nothing, while Next lands on index 0. With three checked records and the
    ''' current one at index 2, Next gives 3, which is out of range, so the method returns with
    ''' nothing reloaded. A move type other than Prev or Next also returns without loading.
    ''' </summary>
    Public Overridable Sub LawEditorDataLoad(ByVal ATFMMoveType As LawEditorDataUtil.ATFMMoveType, ByVal isNew As Boolean) Implements LawEditorDataUtil.LawEditorDataLoad
        ' Only records with chk set take part, so navigation skips unchecked ones.
        Dim retList As List(Of Biz.Structure.View.LawViewMainLawDataSub) = Me.LawViewMainLawData.LawViewLawSubUtil(Me.LawViewType, Nothing).GetLawDataList.FindAll(Function(x) x.chk)

        Dim idx As Integer = retList.FindIndex(Function(x) x.m_law_key = Me.LawEditorMain.Item(Me.LawViewType, True))
        '-----------------------------------------------------------------------
        Dim LawDataSub As Biz.Structure.View.LawViewMainLawDataSub = Nothing
        '-----------------------------------------------------------------------
        Dim moveIdx As Boolean = False
        Select Case ATFMMoveType
            Case LawEditorDataUtil.ATFMMoveType.Prev
                idx -= 1
                If idx >= 0 Then
                    moveIdx = True
                End If
            Case LawEditorDataUtil.ATFMMoveType.Next
                idx += 1
                If idx <= retList.Count - 1 Then
                    moveIdx = True
                End If
        End Select
        If moveIdx Then
            LawDataSub = retList.Item(index:=idx)
            '-------------------------------------------------------------------
            LawEditorMain.Item(Me.LawViewType, False) = LawDataSub.m_law_key
        End If
        '-----------------------------------------------------------------------
        If LawDataSub Is Nothing Then Return
        ' Runs after the new key has been written, so the hook sees the record being moved to.
        Me.LawEditorDataLoadPrev()
        '-----------------------------------------------------------------------
        Me.LawEditorDataControlLoad(LawDataSub:=LawDataSub, isNew:=isNew)
        ' Buttons are recomputed around the new position.
        Me.SetLawEditorMoveBtn()
    End Sub

    ''' <summary>
    ''' Labels and shows the previous and next buttons of both the Ctrl and the Sub group from the
    ''' neighbours of the current key in the checked list. If the current key is not in that list,
    ''' all four buttons are left exactly as they were. Text and tooltip are set only when a
    ''' neighbour exists, so a hidden button keeps its old text.
    ''' </summary>
    Public Sub SetLawEditorMoveBtn()
        Dim retList As List(Of Biz.Structure.View.LawViewMainLawDataSub) = Me.LawViewMainLawData.LawViewLawSubUtil(Me.LawViewType, Nothing).GetLawDataList.FindAll(Function(x) x.chk)

        Dim idx As Integer = retList.FindIndex(Function(x) x.m_law_key = Me.LawEditorMain.Item(Me.LawViewType, True))
        Dim str As String = ""
        Dim visible As Boolean = False
        If idx < 0 Then
            Return
        End If

        '-----------------------------------------------------------------------
        idx -= 1
        If idx >= 0 Then
            Dim prevData As String = retList(idx).Current
            ' When the neighbour's Current text starts with '<' after trimming, its LawItemName is
            ' shown in the brackets instead.
            If prevData.Trim.StartsWith("<") Then prevData = retList(idx).LawItemName
            str = String.Format("△ * [{0}] {1}", prevData, retList(idx).LawTitle)
            Me.LawEditorMain.LayoutGroupItem(FrameWork.Com.LawWorkDetType.Ctrl).LawWorkControl.btnPrev.Text = str
            Me.LawEditorMain.LayoutGroupItem(FrameWork.Com.LawWorkDetType.Sub).LawWorkControl.btnPrev.Text = str
            Me.LawEditorMain.LayoutGroupItem(FrameWork.Com.LawWorkDetType.Ctrl).LawWorkControl.btnPrev.ToolTip = str.Trim
            Me.LawEditorMain.LayoutGroupItem(FrameWork.Com.LawWorkDetType.Sub).LawWorkControl.btnPrev.ToolTip = str.Trim
            visible = True
        End If
        Me.LawEditorMain.LayoutGroupItem(FrameWork.Com.LawWorkDetType.Ctrl).LawWorkControl.btnPrev.Visible = visible
        Me.LawEditorMain.LayoutGroupItem(FrameWork.Com.LawWorkDetType.Sub).LawWorkControl.btnPrev.Visible = visible
        '-----------------------------------------------------------------------
        visible = False
        ' Adds 2 because idx was already decremented for Prev. With the current record at 1 of 3,
        ' idx went from 1 to 0 for Prev and goes from 0 to 2 here for Next, which is the last
        ' valid index, so Next is shown.
        idx += 2
        If idx <= retList.Count - 1 Then
            Dim nextData As String = retList(idx).Current
            If nextData.Trim.StartsWith("<") Then nextData = retList(idx).LawItemName
            str = String.Format("▽ * [{0}] {1}", nextData, retList(idx).LawTitle)
            Me.LawEditorMain.LayoutGroupItem(FrameWork.Com.LawWorkDetType.Ctrl).LawWorkControl.btnNext.Text = str
            Me.LawEditorMain.LayoutGroupItem(FrameWork.Com.LawWorkDetType.Sub).LawWorkControl.btnNext.Text = str
            Me.LawEditorMain.LayoutGroupItem(FrameWork.Com.LawWorkDetType.Ctrl).LawWorkControl.btnNext.ToolTip = str.Trim
            Me.LawEditorMain.LayoutGroupItem(FrameWork.Com.LawWorkDetType.Sub).LawWorkControl.btnNext.ToolTip = str.Trim
            visible = True
        End If
        Me.LawEditorMain.LayoutGroupItem(FrameWork.Com.LawWorkDetType.Ctrl).LawWorkControl.btnNext.Visible = visible
        Me.LawEditorMain.LayoutGroupItem(FrameWork.Com.LawWorkDetType.Sub).LawWorkControl.btnNext.Visible = visible
    End Sub

    ''' <summary>
    ''' Loads the record for the current key without moving. The hook runs first so a subclass can
    ''' supply the key before the lookup. When no record exists, DataSubViewCreate builds one. Move
    ''' buttons are not refreshed here.
    ''' </summary>
    Public Overridable Sub LawEditorDataLoad(ByVal isNew As Boolean) Implements LawEditorDataUtil.LawEditorDataLoad
        Me.LawEditorDataLoadPrev()
        Dim LawDataSub As Biz.Structure.View.LawViewMainLawDataSub = Me.LawViewMainLawData.LawViewLawSubUtil(Me.LawViewType, Nothing).GetLawData(Me.LawEditorMain.Item(Me.LawViewType, True))
        If LawDataSub Is Nothing Then LawDataSub = Me.DataSubViewCreate()
        Me.LawEditorDataControlLoad(LawDataSub:=LawDataSub, isNew:=isNew)
    End Sub

    ''' <summary>
    ''' Pushes one record into every layout group's editor, each group reading the hwp entry for its
    ''' own work type. Data that is Nothing or starts with '&lt;?xml' leaves the editor's content
    ''' unchanged; blank data clears it; anything else is set. The stored list, paragraph and
    ''' position are then restored, and on a new load the view moves to the file top after that.
    ''' </summary>
    Private Sub LawEditorDataControlLoad(ByVal LawDataSub As Biz.Structure.View.LawViewMainLawDataSub, ByVal isNew As Boolean)
        Dim hwpData As String
        ' An interrupt or abort exception ends the loop quietly and leaves the later groups
        ' unloaded; any other exception goes to the caller.
        Try
            For idx As Integer = 0 To Me.LawEditorMain.LayoutGroupList.Count - 1
                hwpData = LawDataSub.LawViewHwpData(Me.LawEditorMain.LayoutGroupList(idx).lawWorkDetType).HwpData
                If Not hwpData Is Nothing Then
                    If Not hwpData.StartsWith("<?xml") Then
                        If hwpData.Trim = "" Then
                            Me.LawEditorMain.LayoutGroupList(idx).LeHwpEdit.UtilHwp.Clear()
                        Else
                            Me.LawEditorMain.LayoutGroupList(idx).LeHwpEdit.UtilHwp.SetData(hwpData, False)
                        End If
                    End If
                End If
                '-----------------------------------------------------------------------
                Me.LawEditorMain.LayoutGroupList(idx).LeHwpEdit.UtilHwp.MovePos(
                                   LawDataSub.LawViewHwpData(Me.LawEditorMain.LayoutGroupList(idx).lawWorkDetType).HwpOriginalList,
                                   LawDataSub.LawViewHwpData(Me.LawEditorMain.LayoutGroupList(idx).lawWorkDetType).HwpOriginalPara,
                                   LawDataSub.LawViewHwpData(Me.LawEditorMain.LayoutGroupList(idx).lawWorkDetType).HwpOriginalPos)
                Me.LawEditorMain.LayoutGroupList(idx).LeHwpEdit.UtilHwp.MoveCurrentCaret()
                Me.LawEditorMain.LayoutGroupList(idx).LeHwpEdit.UtilHwp.MoveScrollBegin()
                If isNew Then Me.LawEditorMain.LayoutGroupList(idx).LeHwpEdit.UtilHwp.MoveFileTop()
            Next
        Catch ex As System.Threading.ThreadInterruptedException
        Catch ex As System.Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Writes every editor back into the current key's record. When the key has no record, it
    ''' writes into the BODY record's shared sections instead.
    ''' </summary>
    Public Overridable Sub LawEditorDataSave() Implements LawEditorDataUtil.LawEditorDataSave
        '-----------------------------------------------------------------------
        Dim LawDataSub As Biz.Structure.View.LawViewMainLawDataSub = Nothing
        LawDataSub = Me.LawViewMainLawData.LawViewLawSubUtil(Me.LawViewType, Nothing).GetLawData(Me.LawEditorMain.Item(Me.LawViewType, True))
        If LawDataSub Is Nothing Then
            '-------------------------------------------------------------------
            Me.DataSubViewSave()
        Else
            '---------------------------------------------------------------------------
            For idx As Integer = 0 To Me.LawEditorMain.LayoutGroupList.Count - 1
                ' A group without an editor ends the whole save, so later groups are neither
                ' stored nor reset.
                If Me.LawEditorMain.LayoutGroupList(idx).LeHwpEdit Is Nothing Then Exit Sub
                '---------------------------------------------------------------------------
                If Not Me.LawViewMainLawData.LawFileModify Then
                    Me.LawViewMainLawData.LawFileModify = _
                         CType(Me.LawEditorMain.LayoutGroupList(idx).LeHwpEdit.UtilHwp.IsModified, Boolean)
                End If
                ' IsModified is numeric, and any nonzero value becomes True.
                LawDataSub.LawViewHwpData(Me.LawEditorMain.LayoutGroupList(idx).lawWorkDetType).Modify = _
                    CType(Me.LawEditorMain.LayoutGroupList(idx).LeHwpEdit.UtilHwp.IsModified, Boolean)
                '-----------------------------------------------------------------------
                Me.LawEditorMain.LayoutGroupList(idx).LeHwpEdit.UtilHwp.GetPos(
                                   LawDataSub.LawViewHwpData(Me.LawEditorMain.LayoutGroupList(idx).lawWorkDetType).HwpOriginalList,
                                   LawDataSub.LawViewHwpData(Me.LawEditorMain.LayoutGroupList(idx).lawWorkDetType).HwpOriginalPara,
                                   LawDataSub.LawViewHwpData(Me.LawEditorMain.LayoutGroupList(idx).lawWorkDetType).HwpOriginalPos)
                ' GetPos above is given the same three position fields that
                ' LawEditorDataControlLoad passes to MovePos. Blank editor text is stored as is,
                ' unlike DataSubViewSave. IsModified is then reset to 0, so the next save reports
                ' only later edits.
                LawDataSub.LawViewHwpData(Me.LawEditorMain.LayoutGroupList(idx).lawWorkDetType).HwpData = Me.LawEditorMain.LayoutGroupList(idx).LeHwpEdit.UtilHwp.GetData(False)
                '-----------------------------------------------------------------------
                Me.LawEditorMain.LayoutGroupList(idx).LeHwpEdit.UtilHwp.IsModified = 0
            Next
        End If
        '-----------------------------------------------------------------------
    End Sub

    ''' <summary>
    ''' Builds a record for a key that has none. Ctrl and Sub (현행, 개정) get empty hwp entries.
    ''' RevisionCommand (the 개정문 that 별표 and 서식 share), All and Split come from the BODY record when it exists.
    ''' </summary>
    Private Function DataSubViewCreate() As Biz.Structure.View.LawViewMainLawDataSub
        Dim LawDataSub As New Biz.Structure.View.LawViewMainLawDataSub
        Dim LawDataSub_BODY As Biz.Structure.View.LawViewMainLawDataSub = Me.LawViewMainLawData.LawViewLawSubUtil(FrameWork.Com.LawViewType.BODY, Nothing).GetLawData(LawKey:="")
        LawDataSub.LawViewHwpData.Add(FrameWork.Com.LawWorkDetType.Ctrl, New Biz.Structure.View.LawViewHwpData("", FrameWork.Com.LawViewDataFileType.hwp, ""))
        LawDataSub.LawViewHwpData.Add(FrameWork.Com.LawWorkDetType.Sub, New Biz.Structure.View.LawViewHwpData("", FrameWork.Com.LawViewDataFileType.hwp, ""))
        ' Without a BODY record, the new record holds only Ctrl and Sub entries.
        If Not LawDataSub_BODY Is Nothing Then
            ' RevisionCommand comes from BODY's LawViewHwpDataRevisionCommand member rather than
            ' its keyed entry, the same place DataSubViewSave writes to.
            LawDataSub.LawViewHwpData(FrameWork.Com.LawWorkDetType.RevisionCommand) = LawDataSub_BODY.LawViewHwpDataRevisionCommand
            LawDataSub.LawViewHwpData(FrameWork.Com.LawWorkDetType.All) = LawDataSub_BODY.LawViewHwpData(FrameWork.Com.LawWorkDetType.All)
            LawDataSub.LawViewHwpData(FrameWork.Com.LawWorkDetType.Split) = LawDataSub_BODY.LawViewHwpData(FrameWork.Com.LawWorkDetType.Split)
        End If
        Return LawDataSub
    End Function
    ''' <summary>
    ''' Saves the editors into the BODY record when the current key has no record of its own. If the
    ''' BODY record is missing, nothing is stored and no editor's modified flag is reset.
    ''' </summary>
    Private Sub DataSubViewSave()
        Dim LawDataSub_BODY As Biz.Structure.View.LawViewMainLawDataSub = Me.LawViewMainLawData.LawViewLawSubUtil(FrameWork.Com.LawViewType.BODY, Nothing).GetLawData(LawKey:="")
        If LawDataSub_BODY Is Nothing Then
            Exit Sub
        End If
        Dim addData As String = ""
        '---------------------------------------------------------------------------
        Dim LawViewHwpData As Biz.Structure.View.LawViewHwpData
        For idx As Integer = 0 To Me.LawEditorMain.LayoutGroupList.Count - 1
            Select Case Me.LawEditorMain.LayoutGroupList(idx).lawWorkDetType
                ' Ctrl and Sub have no place in the BODY record, so their edits are not kept on
                ' this path.
                Case FrameWork.Com.LawWorkDetType.Ctrl, FrameWork.Com.LawWorkDetType.Sub
                    Continue For
                Case FrameWork.Com.LawWorkDetType.RevisionCommand
                    LawViewHwpData = LawDataSub_BODY.LawViewHwpDataRevisionCommand
                Case Else
                    LawViewHwpData = LawDataSub_BODY.LawViewHwpData(Me.LawEditorMain.LayoutGroupList(idx).lawWorkDetType)
            End Select
            ' Unlike LawEditorDataSave, a group without an editor or section is skipped and the
            ' loop goes on.
            If (Not Me.LawEditorMain.LayoutGroupList(idx).LeHwpEdit Is Nothing) And (Not LawViewHwpData Is Nothing) Then
                If Not Me.LawViewMainLawData.LawFileModify Then
                    Me.LawViewMainLawData.LawFileModify = _
                         CType(Me.LawEditorMain.LayoutGroupList(idx).LeHwpEdit.UtilHwp.IsModified, Boolean)
                End If
                LawViewHwpData.Modify = CType(Me.LawEditorMain.LayoutGroupList(idx).LeHwpEdit.UtilHwp.IsModified, Boolean)
                '-----------------------------------------------------------------------
                Me.LawEditorMain.LayoutGroupList(idx).LeHwpEdit.UtilHwp.GetPos(LawViewHwpData.HwpOriginalList, LawViewHwpData.HwpOriginalPara, LawViewHwpData.HwpOriginalPos)
                addData = Me.LawEditorMain.LayoutGroupList(idx).LeHwpEdit.UtilHwp.GetData(False)
                ' Blank editor text keeps BODY's existing data, so a cleared editor does not erase
                ' the shared section.
                If Not addData.Trim = "" Then
                    LawViewHwpData.HwpData = addData
                End If
                Me.LawEditorMain.LayoutGroupList(idx).LeHwpEdit.UtilHwp.IsModified = 0
            End If
        Next
        '-----------------------------------------------------------------------
    End Sub

End Class
