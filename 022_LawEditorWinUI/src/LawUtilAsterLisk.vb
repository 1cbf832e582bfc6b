' Keeps a law's revision list of attached tables (view type AT) and forms (FM) in step with the
' user's edits: creating, deleting, cancelling, moving and toggling full revision of entries, plus
' reloading both lists. Each operation fetches an entry through LawViewLawSubUtil for the
' instance's view type. It then changes the entry's revision part type, its LawItemEtc description
' marker and its stored document data. Afterwards it calls MainDocList.setAtFmList to rebuild the
' on-screen list, and for create, delete, move and full revision also calls SetChangeCurrent with
' an action tag such as "New", "Del", "Move" or "TotalRev". The three-argument constructor must be
' used before the list operations, because only AsterriskList_AllRefresh assigns the law data
' itself and only RadioChk checks it for Nothing.
Imports System.Threading
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Biz.Structure.View
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Resource

Imports LawEditor.Util.Com

''' <summary>
''' Each instance is bound to one law's data and one view type; that view type picks both the
''' sub-list that is edited and the number parser mode (FM uses FM_GO, any other type BL).
''' </summary>
Public Class LawUtilAsterLisk
    ''' <summary>
    ''' Law whose attached-table and form sub-lists are edited; AsterriskList_AllRefresh replaces it
    ''' with the workspace's law.
    ''' </summary>
    Private _LawViewMainLawData As LawViewMainLawData
    ''' <summary>
    ''' Selects the sub-list that every method except AsterriskList_AllRefresh works on, and whether
    ''' numbers are parsed as forms.
    ''' </summary>
    Private _lawViewType As LawViewType
    ''' <summary>
    ''' List control that is redrawn after each change and told which entry becomes current.
    ''' </summary>
    Public MainDocList As uInnerBylList

    ''' <summary>
    ''' Leaves all three fields Nothing; every list method except RadioChk and
    ''' AsterriskList_AllRefresh dereferences _LawViewMainLawData, and the redrawing ones also need
    ''' MainDocList.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Stores the three references only; nothing is loaded or checked here.
    ''' </summary>
    Public Sub New(ByVal LawViewMainLawData As LawViewMainLawData, ByVal lawViewType As LawViewType, ByVal MainDocList As uInnerBylList)

        _LawViewMainLawData = LawViewMainLawData
        _lawViewType = lawViewType

        Me.MainDocList = MainDocList
    End Sub

#Region "법령 개정 부별 목록 AsterriskList - 법령 별표/서식 작업"
    '법령(/별표/서식) 신설 - 함수 - AsterriskList_Create

    '법령/별표/서식 전체 삭제 - 함수 - AsterriskList_RemoveAll

    '법령/별표/서식 삭제 - 함수 - AsterriskList_RemoveSelect
    Public Function AsterriskList_Create _
        ( _
        ByVal workspaceDataList As LawViewMainList _
    , ByVal bNew As Boolean _
    ) As String
        ' Shows the creation dialog and, on OK, adds an entry numbered by MoveAndCreateListVal2,
        ' either as a newly drawn table (CurrentOrAddLawChk True) or from an existing HWP file.
        ' Each rejection (duplicate number, misplaced branch number, no file chosen) shows a
        ' message and reopens the dialog through a recursive call whose result is returned. The
        ' result is the added key for a drawn table, and an empty string when the dialog is
        ' cancelled or a file was imported, since the file branch keeps its key in a local.
        Dim strKey As String
        Dim AddKey As String
        strKey = ""
        AddKey = ""
        Dim frmAttachedTableListCreate As New frmAttachedTableListCreate
        frmAttachedTableListCreate.lawViewType = _lawViewType
        frmAttachedTableListCreate.bNew = bNew
        If frmAttachedTableListCreate.ShowDialog() = DialogResult.OK Then

            Dim MoveListVal2 As String
            Dim ListTitle As String
            MoveListVal2 = frmAttachedTableListCreate.MoveAndCreateListVal2

            ListTitle = frmAttachedTableListCreate.CreateTitle

            Dim LawViewLawSubTable As DataTable
            LawViewLawSubTable = _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawDataTable()

            '기존 법령 리스트 중복 체크
            Dim partType As LawPartType
            ' Forms are numbered differently from tables, so the parser mode follows the view
            ' type: FM parses as FM_GO, AT and every other type as BL.
            partType = LawPartType.BL
            If _lawViewType = LawViewType.FM Then
                partType = LawPartType.FM_GO
            End If

            Dim KeyBCheck As Integer
            Dim KeyCCheck As Integer '하위 구분 번호 // 제2조의2 의 2구분
            ' Parsed once here so that each existing entry below can be compared by its
            ' main/branch number pair as well as by exact text.
            Call IndexParser.ITEM_NO(frmAttachedTableListCreate.MoveAndCreateListVal2, partType, KeyBCheck, KeyCCheck)

            Dim LawViewLawSubList As List(Of LawViewMainLawDataSub)
            LawViewLawSubList = _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawDataList
            Dim z As Integer = 0
            Dim j As Integer
            Dim i As Integer
            Dim ItemNoStr As String
            ' An entry's effective number is its LawItemEtc, or its Current when LawItemEtc is
            ' Nothing or the "<신 설>" marker. A clash is either identical text or the same parsed
            ' pair, so differently written strings that parse to the same numbers also count as
            ' duplicates.
            For z = 0 To _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawDataList.Count - 1
                Dim item As LawViewMainLawDataSub = LawViewLawSubList(z)
                ItemNoStr = item.LawItemEtc
                If item.LawItemEtc Is Nothing Or item.LawItemEtc = "<신 설>" Then
                    ItemNoStr = item.Current
                End If
                Call IndexParser.ITEM_NO(ItemNoStr, partType, j, i)
                If frmAttachedTableListCreate.MoveAndCreateListVal2 = ItemNoStr Or (KeyBCheck = j And KeyCCheck = i) Then
                    MessageHelper.openMessageBox("같은 번호가 이미 존재합니다. 다른 번호를 입력하시기 바랍니다.")
                    ' Reopens the dialog by calling itself so the user can enter another number;
                    ' this call then returns that call's key.
                    Return AsterriskList_Create(workspaceDataList, bNew)
                End If
            Next


            '가지번호(의2...)  마지막 신설자료 확인
            If KeyCCheck > 0 Then
                ' A branch number may not be created beyond the end of the list; with an empty
                ' list there is nothing to come before, so it is rejected at once.
                If _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawDataList.Count = 0 Then
                    MessageHelper.openMessageBox("가지번호를 마지막에 신설할 수 없습니다.")
                    Return AsterriskList_Create(workspaceDataList, bNew)
                End If
                ' The entry at the last list position serves as the upper bound for the new branch
                ' number.
                Dim ItemData As LawViewMainLawDataSub = LawViewLawSubList(_LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawDataList.Count - 1)

                Dim ItemNo As String
                ItemNo = ItemData.LawItemEtc '> 부칙 제0000호 > 제0000조 혹은 제0000조
                If ItemData.LawItemEtc Is Nothing Then 'etc살펴보고 없으면
                    ItemNo = ItemData.Current ' current (제0000조)
                End If
                Call IndexParser.ITEM_NO(ItemNo, partType, j, i)


                ' When LawItemEtc yields no main number (j = 0), the entry's Current is parsed
                ' instead.
                If j = 0 Then
                    Call IndexParser.ITEM_NO(ItemData.Current, partType, j, i)
                End If


                ' And binds tighter than Or, so this reads KeyBCheck > j Or (KeyBCheck = j And
                ' KeyCCheck > i). Example: last entry parses to j = 5, i = 0; a request parsing to
                ' 5 and 2 gives 5 = 5 and 2 > 0 and is rejected, while one parsing to 3 and 2
                ' gives 3 < 5 and passes.
                If KeyBCheck > j Or KeyBCheck = j And KeyCCheck > i Then
                    MessageHelper.openMessageBox("가지번호를 마지막에 신설할 수 없습니다.")
                    Return AsterriskList_Create(workspaceDataList, bNew)
                End If
            End If

            ' Drawn-table path: the description is the requested number in brackets, and paper
            ' orientation, title and law name come from the dialog and the bound law.
            If frmAttachedTableListCreate.CurrentOrAddLawChk = True Then
                Dim ATadd As New NewAttachedTable
                ATadd.Description = "[" & MoveListVal2 & "]"
                ATadd.IsLandscape = frmAttachedTableListCreate.PaperWay
                ATadd.Title = ListTitle
                ATadd.LawTitle = _LawViewMainLawData.LawName


                Dim strZData As String


                ' The string CreateNewTable returns becomes the entry's HWP data passed to
                ' LawDataAdd below.
                strZData = AttachedTableUserIntent.CreateNewTable( _
                    ATadd _
                    , bNew)

                ' With bNew the returned data fills only the first data slot and the entry is
                ' added as Shinsul; otherwise it fills both data slots and the part type is
                ' ShinsulKey.
                If bNew = True Then
                    AddKey = _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).LawDataAdd(ATadd.Title _
                        , frmAttachedTableListCreate.MoveAndCreateListVal2, True _
                        , strZData _
                        , "" _
                        , "" _
                        , LawViewDataFileStateType.Charter _
                        , LawViewDataFileType.None _
                        , LawRevPartType.Shinsul _
                        , workspaceDataList.LawViewMainLawDataList.LawSelectEFDate)
                    ' The new entry is re-read by its number. As Shinsul, its AttachedTable data
                    ' is cleared and its description set to "<신 설>", which lets
                    ' AsterriskList_Delete and AsterriskList_Cancel later drop it outright. As
                    ' Move, the entry under AddKey gets the bracketed description instead.
                    If _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawData(frmAttachedTableListCreate.MoveAndCreateListVal2).LawRevPartType = LawRevPartType.Shinsul Then
                        _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawData(frmAttachedTableListCreate.MoveAndCreateListVal2).LawViewHwpData(LawWorkDetType.AttachedTable).HwpData = ""
                        _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawData(frmAttachedTableListCreate.MoveAndCreateListVal2).LawItemEtc = "<신 설>"
                    ElseIf _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawData(frmAttachedTableListCreate.MoveAndCreateListVal2).LawRevPartType = LawRevPartType.Move Then
                        _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawData(AddKey).LawItemEtc = ATadd.Description
                        _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawData(AddKey).LawViewHwpData(LawWorkDetType.AttachedTable).HwpData = ""
                    End If
                Else
                    AddKey = _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).LawDataAdd(ATadd.Title _
                        , frmAttachedTableListCreate.MoveAndCreateListVal2, True _
                        , strZData _
                        , strZData _
                        , "" _
                        , LawViewDataFileStateType.Charter _
                        , LawViewDataFileType.None _
                        , LawRevPartType.ShinsulKey _
                        , workspaceDataList.LawViewMainLawDataList.LawSelectEFDate)
                End If

                '추가된  (신설 표시) 적용
                MainDocList.setAtFmList(True)
            Else

                ' File path: without a chosen file the dialog is reopened, the same as for a
                ' number clash.
                If frmAttachedTableListCreate.CurrentLawPath = Nothing Then
                    MessageHelper.openMessageBox("별표/서식 파일을 선택하세요.")
                    Return AsterriskList_Create(workspaceDataList, bNew)
                End If

                Dim filePath As String = frmAttachedTableListCreate.CurrentLawPath

                ' Using disposes the HWP control even when opening or reading the file throws.
                Using hwpEditor As New LEHwpEdit

                    ' Thread interruption and abort end the import without a message; any other
                    ' exception propagates to the caller.
                    Try
                        ' GetData(False) reads the opened file's content, which is stored as the
                        ' entry's data with state HwpFile and part type CurrnetModify.
                        hwpEditor.UtilHwp.Open(filePath, UtilHwpCtrl.OpenModeType.Normal, False)
                        Dim FileHwpData As String = hwpEditor.UtilHwp.GetData(False)

                        ' 본문 LawData 저장
                        Dim Key As String = _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).LawDataAdd( _
                            ListTitle _
                            , MoveListVal2 _
                            , True _
                            , FileHwpData _
                            , "" _
                            , "" _
                            , LawViewDataFileStateType.HwpFile _
                            , LawViewDataFileType.None _
                            , LawRevPartType.CurrnetModify _
                            , workspaceDataList.LawViewMainLawDataList.LawSelectEFDate)
                        Dim AtFmCom As New LawPGUtilComWork
                        ' An empty key means LawDataAdd added nothing, so the reorder step is
                        ' skipped.
                        If Key.Length > 0 Then
                            AtFmCom.AtFmCommandFix(_LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawData(Key), True) '순서 재정렬
                        End If
                    Catch ex1 As ThreadInterruptedException
                    Catch ex2 As ThreadAbortException
                    Catch ex As Exception
                        Throw ex
                    End Try

                End Using
            End If

            '현재창 설정
            If frmAttachedTableListCreate.CurrentOrAddLawChk = True Then
                ' Only a drawn table is made current, under the key LawDataAdd returned for it.
                Call MainDocList.SetChangeCurrent("New", AddKey, Nothing, Nothing)
            End If
            '서식 목록 설정
            MainDocList.setAtFmList(True)
            strKey = AddKey
        End If
        Return strKey
    End Function


    ''' <summary>
    ''' Drops each entry of this view type's list; removeEmpty is passed unchanged to setAtFmList.
    ''' </summary>
    Public Sub AsterriskList_RemoveAll(Optional ByVal removeEmpty As Boolean = True)
        _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).LawDataRemoveALL()
        MainDocList.setAtFmList(removeEmpty)
    End Sub

    Public Sub AsterriskList_RemoveSelect _
            ( _
            ByVal CurLawKey As String _
            )
        ' Removes the entry under CurLawKey directly, with no confirmation and no deletion
        ' document, unlike AsterriskList_Delete.
        _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).LawDataRemove(CurLawKey, LawRevPartType.Del)
        MainDocList.setAtFmList(True)
    End Sub


#End Region


    Public Sub AsterriskList_Delete _
            ( _
            ByVal CurLawKey As String _
            )
        ' An empty or unknown key ends the call with no UI change.
        If CurLawKey = "" Then
            Exit Sub
        End If

        Dim LawData As LawViewMainLawDataSub = _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawData(CurLawKey)
        If LawData Is Nothing Then
            Exit Sub
        End If

        Dim LawItemEtc As String = _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawData(CurLawKey).LawItemEtc
        ' An entry created in this revision (marker "<신 설>" or part type Shinsul) has no earlier
        ' text to mark as deleted, so a Yes removes it from the list. A No leaves it untouched,
        ' and no redraw runs.
        If LawItemEtc = "<신 설>" Or _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawData(CurLawKey).LawRevPartType = LawRevPartType.Shinsul Then
            If MessageHelper.openMessageYesNo("신설된 " & LawData.Current & "을(를) 삭제하시겠습니까?", MessageHelper.DialogType.YesNo) = DialogResult.Yes Then
                _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).LawDataRemove(CurLawKey, LawRevPartType.Del)
                MainDocList.setAtFmList(True)
            End If
            Exit Sub
        End If


        '별표/서식 삭제
        Dim TableDelete As New DelAttachedTable

        ' An existing entry is kept and marked instead: part type Del, description "<삭 제>", and a
        ' deletion document built from a blank template.
        TableDelete.Description = "<삭 제>"

        Dim BlankFileName As String = RFiles.AT_BLNK_01
        ' The template follows the entry's own LawViewType rather than the instance's field.
        If LawData.LawViewType = LawViewType.FM Then
            BlankFileName = RFiles.FM_BLNK_01
        End If

        Using hwpEditor As New LEHwpEdit
            hwpEditor.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder, BlankFileName), UtilHwpCtrl.OpenModeType.Normal, False)
            If LawData.LawViewType = LawViewType.AT Then
                ' AT headings get size 14 in the defined typeface before the bracketed Current is
                ' typed.
                hwpEditor.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 1, True, False, False, "")
                hwpEditor.UtilHwp.InsertText("[" & LawData.Current & "]")
            Else

                ' Form names starting with "서식" are rewritten with spaces removed: Current "서식 3"
                ' becomes " 3", then "3", giving "[별지 제3서식]". Any other name is just bracketed.
                If LawData.Current.StartsWith("서식") Then
                    hwpEditor.UtilHwp.InsertText("[별지 제" & LawData.Current.Replace("서식", "").Replace(" ", "") & "서식]")
                Else
                    hwpEditor.UtilHwp.InsertText("[" & LawData.Current & "]")
                End If

            End If

            ' The whole edited document becomes the deletion data handed to DeleteTable, whose
            ' returned string is stored in the AttachedTableDoc slot.
            TableDelete.Data = hwpEditor.UtilHwp.GetData(False)
        End Using

        Dim strTableDeleteDocFilePath As String
        strTableDeleteDocFilePath = AttachedTableUserIntent.DeleteTable(TableDelete)


        ' The entry stays in the list in the deleted state; AsterriskList_Cancel is what reverses
        ' these three values.
        LawData.LawRevPartType = LawRevPartType.Del
        LawData.LawItemEtc = TableDelete.Description
        LawData.LawViewHwpData(LawWorkDetType.AttachedTableDoc).HwpData = strTableDeleteDocFilePath


        '서식 목록 설정
        MainDocList.setAtFmList(True)
        '현재창 설정
        MainDocList.SetChangeCurrent("Del", CurLawKey, Nothing, Nothing)
    End Sub

    Public Sub AsterriskList_Cancel _
        ( _
        ByVal CurLawKey As String _
        )

        ' The entry's LawItemEtc is captured before the prompt, so the "<신 설>" test uses the value
        ' from before any change made below.
        If CurLawKey Is "" Then
            Exit Sub
        End If
        Dim Message As String _
            = String.Format("{0}을 개정하지 않도록 조치하시겠습니까?" _
                            , _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawData(CurLawKey).Current)

        Dim itemEtc As Object
        itemEtc = _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawData(CurLawKey).LawItemEtc
        If MessageHelper.openMessageYesNo(Message, MessageHelper.DialogType.YesNo) = DialogResult.Yes Then
            ' Newly created entries are simply removed. Others lose both document slots, get
            ' LawItemName back as their description and have chk cleared, which RadioChk reads.
            ' Their file state becomes HwpFile when the AttachedTable slot has a non-empty web
            ' URL, otherwise Empty.
            If itemEtc = "<신 설>" Then
                _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).LawDataRemove(CurLawKey, LawRevPartType.Del)
                MainDocList.setAtFmList(True)
                Exit Sub
            Else

                _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawData(CurLawKey).LawViewHwpData(LawWorkDetType.AttachedTableDoc).HwpData = ""
                _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawData(CurLawKey).LawViewHwpData(LawWorkDetType.AttachedTable).HwpData = ""

                _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawData(CurLawKey).LawItemEtc = _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawData(CurLawKey).LawItemName

                _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawData(CurLawKey).chk = False

                If _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawData(CurLawKey).LawViewHwpData(LawWorkDetType.AttachedTable).LawViewHwpDataWebUrl IsNot Nothing _
                    AndAlso _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawData(CurLawKey).LawViewHwpData(LawWorkDetType.AttachedTable).LawViewHwpDataWebUrl <> "" Then
                    _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawData(CurLawKey).LawViewDataFileStateType = LawViewDataFileStateType.HwpFile
                Else
                    _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawData(CurLawKey).LawViewDataFileStateType = LawViewDataFileStateType.Empty
                End If
                MainDocList.setAtFmList(True)
            End If

            ' If the description equals the item name in brackets, the entry is removed. In every
            ' other case the name is reset to Current, the part type to CurrnetModify and the
            ' description to empty.
            If _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawData(CurLawKey).LawItemEtc = String.Format("[{0}]", _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawData(CurLawKey).LawItemName) Then
                '전문개정 항목은 제거한다.
                _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).LawDataRemove(CurLawKey, LawRevPartType.Del)
                Exit Sub
            ElseIf _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawData(CurLawKey).LawItemEtc = "<삭 제>" Then
                _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawData(CurLawKey).LawItemName = _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawData(CurLawKey).Current
                _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawData(CurLawKey).LawRevPartType = LawRevPartType.CurrnetModify
                _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawData(CurLawKey).LawItemEtc = "" '신설이나 삭제 시 추가되는 설명 제거
            Else
                _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawData(CurLawKey).LawItemName = _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawData(CurLawKey).Current
                _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawData(CurLawKey).LawRevPartType = LawRevPartType.CurrnetModify
                _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawData(CurLawKey).LawItemEtc = "" '신설이나 삭제 시 추가되는 설명 제거
            End If

            ' "<전문개정>" is six characters long, so Substring(6) strips exactly that prefix from the
            ' title: "<전문개정>X" becomes "X".
            If _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawData(CurLawKey).LawTitle.StartsWith("<전문개정>") Then
                _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawData(CurLawKey).LawTitle = _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawData(CurLawKey).LawTitle.Substring(6)

                _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawData(CurLawKey).LawRevPartType = LawRevPartType.CurrnetModify
                _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawData(CurLawKey).LawItemEtc = "" '신설이나 삭제 시 추가되는 설명 제거
            End If
        End If
        ' Also runs after a No answer, so the list is redrawn even when nothing changed.
        MainDocList.setAtFmList(True)

    End Sub

#Region "법령 개정 부별 목록 AsterriskList - 기타 작업"
    '법령 개정 부별 목록 AsterriskList - 기타 작업 - 법령/별표/서식을 다른 위치로 이동 - 함수 : AsterriskList_Move
    Public Sub AsterriskList_Move _
            ( _
            ByVal CurLawKey As String _
            )

        ' Moves an existing entry to a new number chosen in the move dialog. Unlike creation,
        ' every rejection ends the call instead of reopening the dialog.
        If CurLawKey = "" Then
            Exit Sub
        End If

        If _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawData(CurLawKey) Is Nothing Then
            Exit Sub
        End If

        Dim MoveStr As String = _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawData(CurLawKey).Current.ToString


        Dim frmAttachedTableListMove As New frmAttachedTableListMove


        frmAttachedTableListMove.lbl_bylNo.Text = MoveStr
        frmAttachedTableListMove.lawViewType = _lawViewType

        ' For forms, the dialog caption and label use the name's first word: "서식 3" gives "서식" and
        ' the caption "서식 이동". A name with no inner space is used whole.
        If _lawViewType <> LawViewType.AT Then

            Dim tmpName As String = MoveStr.Trim

            If (tmpName.IndexOf(" ") > 0) Then
                tmpName = tmpName.Substring(0, tmpName.IndexOf(" "))
            End If

            frmAttachedTableListMove.Text = String.Format("{0} 이동", tmpName)
            frmAttachedTableListMove.LabelControl4.Text = tmpName
        End If
        If frmAttachedTableListMove.ShowDialog() = DialogResult.OK Then
            Dim LawViewLawSubTable As DataTable
            LawViewLawSubTable = _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawDataTable()

            '기존 법령 리스트 중복 체크
            Dim partType As LawPartType
            partType = LawPartType.BL
            If _lawViewType = LawViewType.FM Then
                partType = LawPartType.FM_GO
            End If

            Dim KeyBCheck As Integer
            Dim KeyCCheck As Integer '하위 구분 번호 // 제2조의2 의 2구분
            Call IndexParser.ITEM_NO(frmAttachedTableListMove.MoveAndCreateListVal2, partType, KeyBCheck, KeyCCheck)

            Dim LawViewLawSubList As List(Of LawViewMainLawDataSub)
            LawViewLawSubList = _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawDataList
            Dim z As Integer = 0
            Dim j As Integer
            Dim i As Integer
            Dim ItemNoStr As String
            ' Same duplicate test as in creation, except that an empty LawItemEtc, rather than the
            ' "<신 설>" marker, falls back to Current. The entry being moved is also compared, so
            ' keeping its own number aborts with the message.
            For z = 0 To _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawDataList.Count - 1
                Dim item As LawViewMainLawDataSub = LawViewLawSubList(z)
                ItemNoStr = item.LawItemEtc

                If item.LawItemEtc Is Nothing OrElse item.LawItemEtc.Length < 1 Then
                    ItemNoStr = item.Current
                End If

                Call IndexParser.ITEM_NO(ItemNoStr, partType, j, i)
                If frmAttachedTableListMove.MoveAndCreateListVal2 = ItemNoStr Or (KeyBCheck = j And KeyCCheck = i) Then
                    MessageHelper.openMessageBox("같은 번호가 이미 존재합니다. 해당 번호를 삭제 하시거나 다른 번호를 입력하시기 바랍니다.")
                    Exit Sub
                End If
            Next


            '가지번호(의2...)  마지막 신설자료 확인
            If KeyCCheck > 0 Then
                ' With an empty list the branch-number test is skipped, whereas creation rejects
                ' that case; the last-entry comparison itself matches AsterriskList_Create.
                If _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawDataList.Count > 0 Then
                    Dim ItemData As LawViewMainLawDataSub = LawViewLawSubList(_LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawDataList.Count - 1)

                    Dim ItemNo As String
                    ItemNo = ItemData.LawItemEtc
                    If ItemData.LawItemEtc Is Nothing Then 'etc살펴보고 없으면
                        ItemNo = ItemData.Current ' current (제0000조)
                    End If
                    Call IndexParser.ITEM_NO(ItemNo, partType, j, i)


                    If j = 0 Then
                        Call IndexParser.ITEM_NO(ItemData.Current, partType, j, i)
                    End If


                    If KeyBCheck > j Or KeyBCheck = j And KeyCCheck > i Then
                        MessageHelper.openMessageBox("가지번호를 마지막으로 이동할 수 없습니다.")
                        Exit Sub
                    End If
                End If

            End If

            Dim LawDataVal As LawViewMainLawDataSub = _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawData(CurLawKey)


            Dim ATAdd As New AllModifyAttachedTable

            ' The moved document carries a description built from the old number and is re-headed
            ' with the bracketed MoveAndCreateListVal1.
            ATAdd.Description = String.Format("<종전의 {0}에서 이동>", MoveStr)
            ATAdd.Data = LawDataVal.LawViewHwpData(LawWorkDetType.AttachedTableDoc).HwpData
            Dim strATAddDocFilePath As String
            Dim moveHead As String = String.Format("[{0}]", frmAttachedTableListMove.MoveAndCreateListVal1)
            strATAddDocFilePath _
                = AttachedTableUserIntent.MoveTable(ATAdd, moveHead)

            ' Only a non-Nothing result from MoveTable updates the entry. LawItemEtc then holds
            ' the new number, so later duplicate checks use it instead of Current, and SortColumn
            ' is derived from it for the list order. The current-window call below runs in either
            ' case.
            If Not strATAddDocFilePath Is Nothing Then


                LawDataVal.LawRevPartType = LawRevPartType.Move
                LawDataVal.LawItemEtc = frmAttachedTableListMove.MoveAndCreateListVal2
                '화면 소트를 위한 설정
                LawDataVal.SortColumn = UtilString.getIndexColumnSortValue(LawDataVal.LawItemEtc)
                LawDataVal.LawViewHwpData(LawWorkDetType.AttachedTableDoc).HwpData = strATAddDocFilePath
                MainDocList.setAtFmList(True)
            End If
            '현재창 설정
            MainDocList.SetChangeCurrent("Move", CurLawKey, MoveStr, frmAttachedTableListMove.MoveAndCreateListVal2)
        End If

    End Sub
    Public Sub AsterriskList_AllModify _
            ( _
            ByVal CurLawKey As String _
            )
        ' Toggles full revision on an entry; an empty or unknown key ends the call.
        If CurLawKey = "" Then
            Exit Sub
        End If

        Dim LawDataVal As LawViewMainLawDataSub = _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawData(CurLawKey)
        If LawDataVal Is Nothing Then
            Exit Sub
        End If


        Dim ATAdd As New AllModifyAttachedTable
        Dim strATAddDocFilePath As String = Nothing


        Dim oldAddMode As LawRevPartType
        ' Not yet fully revised (any other part type, Move included): the current document is
        ' processed with the "<전문개정>" description, and the entry becomes AllModify once a result
        ' comes back.
        If LawDataVal.LawRevPartType <> LawRevPartType.AllModify Then
            ATAdd.Description = "<전문개정>"
            ATAdd.Data = LawDataVal.LawViewHwpData(LawWorkDetType.AttachedTableDoc).HwpData
            strATAddDocFilePath _
                = AttachedTableUserIntent.AllModifyTable(ATAdd, LawRevPartType.Currnet)
            oldAddMode = LawRevPartType.AllModify
        ElseIf LawDataVal.LawRevPartType = LawRevPartType.AllModify Then
            ATAdd.Description = ""
            ATAdd.Data = LawDataVal.LawViewHwpData(LawWorkDetType.AttachedTableDoc).HwpData
            LawDataVal.LawRevPartType = LawRevPartType.CurrnetModify
            strATAddDocFilePath _
                = AttachedTableUserIntent.AllModifyTable(ATAdd, oldAddMode)
            oldAddMode = LawRevPartType.CurrnetModify
        End If

        '수정 혹은 설정된 경우 
        If Not strATAddDocFilePath Is Nothing Then
            If oldAddMode = LawRevPartType.Move Then
                LawDataVal.LawRevPartType = LawRevPartType.Move
                If MessageHelper.openMessageYesNo("전문개정 작업을 취소하시겠습니까?", MessageHelper.DialogType.YesNo) = DialogResult.Yes Then
                    LawDataVal.LawViewHwpData(LawWorkDetType.AttachedTableDoc).HwpData = strATAddDocFilePath
                    MainDocList.setAtFmList(True)
                End If
            ElseIf oldAddMode = LawRevPartType.CurrnetModify Then
                LawDataVal.LawRevPartType = LawRevPartType.CurrnetModify
                If MessageHelper.openMessageYesNo("전문개정 작업을 취소하시겠습니까?", MessageHelper.DialogType.YesNo) = DialogResult.Yes Then
                    LawDataVal.LawViewHwpData(LawWorkDetType.AttachedTableDoc).HwpData = strATAddDocFilePath
                    MainDocList.setAtFmList(True)
                End If
            ElseIf oldAddMode = LawRevPartType.AllModify Then
                LawDataVal.LawRevPartType = LawRevPartType.AllModify
                LawDataVal.LawViewHwpData(LawWorkDetType.AttachedTableDoc).HwpData = strATAddDocFilePath
                MainDocList.setAtFmList(True)
            End If
        End If
        '현재창 설정
        MainDocList.SetChangeCurrent("TotalRev", CurLawKey, Nothing, Nothing)
    End Sub

    '법령 개정 부별 목록 AsterriskList - 기타 작업 - 법령/별표/서식 갱신 - 함수 : AsterriskList_AllRefresh
    Public Sub AsterriskList_AllRefresh(ByVal workspaceDataList As LawViewMainList)
        ' Reloads both the attached-table and form lists from the workspace law. Without a law ID
        ' the call ends at once, and nothing is cleared.
        If workspaceDataList.LawViewMainLawDataList.LawLSID Is Nothing OrElse workspaceDataList.LawViewMainLawDataList.LawLSID.Length < 1 Then
            Exit Sub
        End If

        ' From here on this instance works on the workspace's law data, including for later calls.
        _LawViewMainLawData = workspaceDataList.LawViewMainLawDataList

        ' Both the AT and FM lists are emptied, whatever the instance's own view type, with each
        ' entry removed as Del.
        For Each item As LawViewMainLawDataSub In _LawViewMainLawData.LawViewLawSubUtil(LawViewType.AT, Nothing).GetLawDataList
            _LawViewMainLawData.LawViewLawSubUtil(LawViewType.AT, Nothing).LawDataRemove(item.m_law_key, LawRevPartType.Del)
        Next
        For Each item As LawViewMainLawDataSub In _LawViewMainLawData.LawViewLawSubUtil(LawViewType.FM, Nothing).GetLawDataList
            _LawViewMainLawData.LawViewLawSubUtil(LawViewType.FM, Nothing).LawDataRemove(item.m_law_key, LawRevPartType.Del)
        Next

        Dim LID As String = workspaceDataList.LawViewMainLawDataList.LawLSID
        Dim LSeq As String = workspaceDataList.LawViewMainLawDataList.LawLSISeq
        Dim EFDate As String = workspaceDataList.LawViewMainLawDataList.LawEFDate
        Dim LawEFDate As String
        LawEFDate = ""
        ' The effective date must be dot-separated into at least three parts (year, month, day).
        ' Each part is trimmed, converted to a number for DateTime and rewritten as yyyyMMdd with
        ' zero padding. Any other form leaves LawEFDate empty, and a non-numeric or out-of-range
        ' part throws.
        If EFDate IsNot Nothing AndAlso EFDate.Length > 0 AndAlso EFDate.Contains(".") AndAlso EFDate.Split(".").Length > 2 Then
            Dim tmpDate As String() = EFDate.Split(".")
            Dim ResultDate As New DateTime(tmpDate(0).Trim, tmpDate(1).Trim, tmpDate(2).Trim)
            LawEFDate = ResultDate.ToString("yyyyMMdd")
        End If

        ' Proposer and every other workspace type make the same AtAndFmAdd call with the law ID,
        ' sequence and converted date.
        If workspaceDataList.LawMainDataType = LawMainDataWorkType.Proposer Then
            '제안 별표 / 서식 세팅
            uKlawSearchEdit.AtAndFmAdd(LID, LSeq, LawEFDate, workspaceDataList.LawViewMainLawDataList, workspaceDataList)

        Else
            uKlawSearchEdit.AtAndFmAdd(LID, LSeq, LawEFDate, workspaceDataList.LawViewMainLawDataList, workspaceDataList)

        End If

    End Sub

    '전체 작업 후 정렬 및 현재창 이동을 위한 체크 작업(직접수정시 비교제외 경우)
    '법령 개정 부별 목록 AsterriskList - 기타 작업 - 현재창 선정 - 함수 : RadioChk
    Public Function RadioChk() As Boolean
        ' Reports whether any row of this view type's table has chk set. The filter text is "chk =
        ' 'True'" because Format renders the Boolean as True. Returns False when no law data is
        ' bound or no row matches.
        Dim rtnBool As Boolean = False
        Dim dt As New DataTable

        If Not _LawViewMainLawData Is Nothing Then
            dt = _LawViewMainLawData.LawViewLawSubUtil(_lawViewType, Nothing).GetLawDataTable

            Dim DataRow As DataRow
            For Each DataRow In dt.Select(String.Format("chk = '{0}'", True))
                rtnBool = True
            Next
        End If

        Return rtnBool
    End Function
#End Region

End Class
