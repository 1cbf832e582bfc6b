' Reads the document held by AxHwpCtrl1 into ocx_list_c, ocx_line_c and ocx_data_c structures, and
' wraps caret moves, scroll position, find-next and view-flag changes. READ_DOC is the main path:
' it resets the shared m_ocx_list, collects list-0 controls with _READ_OBJS and sorts them. It
' then walks each body paragraph, reading the text between objects and skipping each object by its
' recorded size. Table cells are read later through READ_TABLE using the sub-list id stored on
' each object, and GET_OBJECT searches the same m_ocx_list. Control walks switch control marks on
' with SHOW_CTRL(True) and restore the saved flags with SHOW_CTRL(Long) afterwards.
#Region " - Option "

Option Strict Off
Option Explicit On

#End Region ' Option 

#Region " - Import "

Imports System
Imports VB = Microsoft.VisualBasic
Imports LawEditor.FrameWork.Com

#End Region ' Import 

Imports HWPCONTROLLib


Partial Public NotInheritable Class UtilHwpCtrl

#Region " - Member Variables "

    ' UTIL_HWP_CTRL The OCX Control Util

    ' 문서 내용과 문서 개체에 대한 정보를 저장한다.
#End Region

    ' MID DOT

    ' WAVE()
    ' ''()
    ' ""

#Region "- Public Functionr "
#Region " - GET "
    ''' <summary>
    ''' Returns the paragraph index at the bottom of a list: list 0 or below uses the end of the
    ''' whole file, any other value the end of that list. The caret is left at that end, so callers
    ''' that need their place back must save it first, as READ_DOC does.
    ''' </summary>
    Public Function GET_LAST_PARA(Optional ByVal list As Long = 0) As Long
        Dim save_posi As ocx_posi_t
        Dim innn As Long = -1

        ' The caret is placed at the start of the list first so that the bottom-of-list move acts
        ' on the requested list.
        AxHwpCtrl1.SetPos(list, 0, 0)

        If list < 1 Then
            AxHwpCtrl1.MovePos(MOVE_POS_E.moveBottomOfFile)
        Else
            AxHwpCtrl1.MovePos(MOVE_POS_E.moveBottomOfList)
        End If
        GetPos(save_posi)

        innn = save_posi.para

        Return innn
    End Function

    ''' <summary>
    ''' Returns the character offset at the end of paragraph para in list, found by placing the
    ''' caret at offset 0 and moving to the paragraph end, where the caret stays. READ_DOC and
    ''' _READ_CELL compare this with the start offset to skip empty paragraphs.
    ''' </summary>
    Public Function GET_LAST_POSI(Optional ByVal list As Long = 0, Optional ByVal para As Long = 0) As Long
        Dim save_posi As ocx_posi_t
        Dim innn As Long = -1

        AxHwpCtrl1.SetPos(list, para, 0)
        AxHwpCtrl1.MovePos(MOVE_POS_E.moveEndOfPara)
        GetPos(save_posi)

        innn = save_posi.posi

        Return innn
    End Function


    ''' <summary>
    ''' Reads the current and limit scroll positions into the four ByRef arguments; the result is
    ''' always True because _GET_SCRL_POS returns nothing else.
    ''' </summary>
    Public Function _
    GET_SCRL_POS(
        ByRef curx As Long,
        ByRef maxx As Long,
        ByRef cury As Long,
        ByRef maxy As Long
    ) As Boolean

        Dim innn As Boolean = True
        innn = _GET_SCRL_POS(curx, maxx, cury, maxy)
        Return innn
    End Function
#End Region 'Get

#Region " - MOVE "
    ''' <summary>
    ''' The MOVE_ routines share one pattern: move the caret, then copy its position into rsp_pos
    ''' only when is_get is True, so rsp_pos is otherwise untouched.
    ''' </summary>
    Public Sub MOVE_DOC_BEG(Optional ByVal is_get As Boolean = False,
                            Optional ByRef rsp_pos As ocx_posi_t = Nothing)
        AxHwpCtrl1.MovePos(MOVE_POS_E.moveTopOfFile)
        If is_get = True Then
            GetPos(rsp_pos)
        End If
    End Sub

    Public Sub MOVE_DOC_END(Optional ByVal is_get As Boolean = False,
                            Optional ByRef rsp_pos As ocx_posi_t = Nothing)
        AxHwpCtrl1.MovePos(MOVE_POS_E.moveBottomOfFile)
        If is_get = True Then
            GetPos(rsp_pos)
        End If
    End Sub
    ''' <summary>
    ''' Paragraph moves go through the control's named-action runner rather than MovePos, but report
    ''' the position the same way.
    ''' </summary>
    Public Sub MOVE_PARA_BEG(Optional ByVal is_get As Boolean = False,
                            Optional ByRef rsp_pos As ocx_posi_t = Nothing)
        AxHwpCtrl1.Run("MoveParaBegin")
        If is_get = True Then
            GetPos(rsp_pos)
        End If
    End Sub

    Public Sub MOVE_PARA_END(Optional ByVal is_get As Boolean = False,
                            Optional ByRef rsp_pos As ocx_posi_t = Nothing)
        AxHwpCtrl1.Run("MoveParaEnd")
        If is_get = True Then
            GetPos(rsp_pos)
        End If
    End Sub
#End Region

#Region " - NEXT "
    ''' <summary>
    ''' Repeats a search: only find_act.parm is passed to a fresh DocFindNext action, and
    ''' find_act.hact merely has to be non-Nothing. A hit is taken to be selection mode 1 after
    ''' Execute; then the caret position goes into save_posi and the result becomes True. Cancel is
    ''' called whether or not anything matched. Any exception is logged and the result reached so
    ''' far is returned.
    ''' </summary>
    Public Function NEXT_FIND(ByVal find_act As ocx_act_t,
                               ByRef save_posi As ocx_posi_t) As Boolean
        Dim innn As Boolean = False

        Try
            If IsNothing(find_act.hact) = False Then
                Dim newa As HWPCONTROLLib.HwpAction = AxHwpCtrl1.CreateAction("DocFindNext")
                Dim act As HWPCONTROLLib.DHwpAction = newa
                Dim parm As HWPCONTROLLib.HwpParameterSet = find_act.parm
                act.Execute(parm)

                If AxHwpCtrl1.SelectionMode = 1 Then
                    GetPos(save_posi)
                    innn = True
                End If
                Cancel()
            End If
        Catch ex As Exception
            UtilLog.DateLog("FIND_TEXT() FAIL", ex)
        End Try


        Return innn
    End Function
#End Region 'Next

#Region " - SET "
    ''' <summary>
    ''' Writes all four values back through _SET_SCRL_POS, so a GET_SCRL_POS and SET_SCRL_POS pair
    ''' can restore a saved scroll position.
    ''' </summary>
    Public Sub SET_SCRL_POS(ByVal curx As Long,
                            ByVal maxx As Long,
                            ByVal cury As Long,
                            ByVal maxy As Long)
        _SET_SCRL_POS(curx, maxx, cury, maxy)
    End Sub
#End Region 

    ''' <summary>
    ''' Sets the whole view OptionFlag word to newv and returns the old word, writing the property
    ''' only when it changes. Passing back the value returned by SHOW_CTRL(True) restores the exact
    ''' previous flags. A Long argument selects this overload, a Boolean the one below.
    ''' </summary>
    Public Function SHOW_CTRL(ByVal newv As Long) As Long
        Dim oprt As Long = 0

        Dim parm As HWPCONTROLLib.DHwpParameterSet
        parm = AxHwpCtrl1.ViewProperties
        oprt = parm.Item("OptionFlag")

        If newv <> oprt Then
            parm.SetItem("OptionFlag", newv)
            AxHwpCtrl1.ViewProperties = parm
        End If
        Return oprt
    End Function
#Region " - SHOW "
    ''' <summary>
    ''' Shows or hides control marks while keeping every other OptionFlag bit, and returns the full
    ''' previous flag word for a later SHOW_CTRL(Long) restore.
    ''' </summary>
    Public Function SHOW_CTRL(ByVal show As Boolean) As Long
        Dim innn As Long
        innn = _SHOW_CTRL(show)
        Return innn
    End Function

#End Region

#Region " - GET OBJECT "
    ''' <summary>
    ''' Returns the first object in m_ocx_list.objs whose list, paragraph and offset all equal
    ''' pppp_posi, or Nothing. m_ocx_list must already exist, as READ_DOC ensures; the search is
    ''' linear and does not rely on the sorted order.
    ''' </summary>
    Public Function GET_OBJECT(ByVal pppp_posi As ocx_posi_t) As ocx_objs_c
        Dim innn As ocx_objs_c = Nothing
        Dim lool As ocx_objs_c = Nothing

        Dim i As Integer
        For i = 0 To m_ocx_list.objs.Count - 1 Step 1
            ' LOOP
            Dim loop_pppp As ocx_objs_c = Nothing
            loop_pppp = m_ocx_list.objs(i)
            ' LOOP

            ' TABLE
            If loop_pppp.posi.list = pppp_posi.list And loop_pppp.posi.para = pppp_posi.para And loop_pppp.posi.posi = pppp_posi.posi Then
                lool = loop_pppp
                Exit For
            End If
            ' TABLE
        Next

        If lool Is Nothing Then
            ' NOT FIND
        Else
            innn = lool
        End If

        Return innn
    End Function

#End Region

    ''' <summary>
    ''' Fills save with the anchor position of the control returned by ParentCtrl and returns True,
    ''' or returns False with save untouched when ParentCtrl gives Nothing. Exit Do limits the loop
    ''' body to one pass. Control marks are shown while the control is read, and the previous view
    ''' flags are put back afterwards.
    ''' </summary>
    Public Function PPPP_POS(ByRef save As ocx_posi_t) As Boolean
        Dim innn As Boolean = False

        With AxHwpCtrl1
            Dim saveprop As Long = SHOW_CTRL(True)

            Dim ctrls As HWPCONTROLLib.DHwpCtrlCode
            ctrls = .ParentCtrl()

            Do While IsNothing(ctrls) = False

                ' POSI : LIST, PARA, POSI
                Dim posi_prm As HWPCONTROLLib.DHwpParameterSet = ctrls.GetAnchorPos(0)
                _GET_POS(posi_prm, save)
                ' POSI

                innn = True

                Exit Do
            Loop

            Call SHOW_CTRL(saveprop)
        End With

        Return innn
    End Function
#End Region

#Region "- Private Functionr "
    ' XXX : Private Function
    '------------------------------------------------------------------------------
    Private Function _GET_POS(ByVal disp As HWPCONTROLLib.DHwpParameterSet, ByRef save As ocx_posi_t) As Boolean
        ' Copies the List, Para and Pos items of a position parameter set into save; it always
        ' returns True and does not move the caret.
        Dim innn As Boolean = True

        save.list = disp.Item("List")
        save.para = disp.Item("Para")
        save.posi = disp.Item("Pos")
        Return innn
    End Function
    Private Function _GET_SCRL_POS(ByRef curx As Long, ByRef maxx As Long, ByRef cury As Long, ByRef maxy As Long) As Boolean
        Dim parm As HWPCONTROLLib.DHwpParameterSet
        Dim innn As Boolean = True

        ' Unpacks horizontal and vertical current and limit values; the parameter set is not
        ' assigned back, so nothing changes on screen.
        parm = AxHwpCtrl1.ScrollPosInfo
        curx = parm.Item("HorzPos")
        maxx = parm.Item("HorzLimitPos")
        cury = parm.Item("VertPos")
        maxy = parm.Item("VertLimitPos")
        Return innn
    End Function

    Private Sub _SET_SCRL_POS(ByVal curx As Long,
                            ByVal maxx As Long,
                            ByVal cury As Long,
                            ByVal maxy As Long)
        With AxHwpCtrl1
            Dim parm As HWPCONTROLLib.DHwpParameterSet
            ' The parameter set is fetched, edited and assigned back as a whole; that final
            ' assignment is what applies the new scroll position.
            parm = AxHwpCtrl1.ScrollPosInfo
            parm.SetItem("HorzPos", curx)
            parm.SetItem("HorzLimitPos", maxx)
            parm.SetItem("VertPos", cury)
            parm.SetItem("VertLimitPos", maxy)
            .ScrollPosInfo = parm
        End With
    End Sub

    ' _SHOW_CTRL : 조판 부호 표시
    '-----------------------------------------------------------
    '
    '	스크린에서 조판 부호를 보여줄 것인지를 결정한다.
    '
    ' @param show Boolean
    '	True : 조판 부호를  보여준다.
    '	False : 조판 부호를 감춘다.
    '
    ' @return Long
    '	이전 상태의 값
    '
    Private Function _SHOW_CTRL(ByVal show As Boolean) As Long
        Dim parm As HWPCONTROLLib.DHwpParameterSet
        Dim innn As Long
        Dim oprt As Long = 0

        parm = AxHwpCtrl1.ViewProperties
        oprt = parm.Item("OptionFlag")

        If show = True Then
            ' Example: with the control-mark bit clear in oprt, show=True yields oprt plus that
            ' bit and show=False yields oprt unchanged; with the bit set, show=False removes only
            ' that bit. The Or and And Not forms keep all other view options.
            innn = OCX_CNST_C.OCX_VIEW_CTRLMARK Or (oprt And (Not (OCX_CNST_C.OCX_VIEW_CTRLMARK)))
        Else
            innn = oprt And (Not (OCX_CNST_C.OCX_VIEW_CTRLMARK))
        End If
        parm.SetItem("OptionFlag", innn)
        AxHwpCtrl1.ViewProperties = parm
        ' The value before the change is returned, not the new one, so callers can restore it.
        Return oprt
    End Function

    ''' <summary>
    ''' Writes innn as the whole flag word unconditionally; unlike the public SHOW_CTRL(Long) it
    ''' writes even when the value is unchanged.
    ''' </summary>
    Private Function _SHOW_CTRL(ByVal innn As Long) As Long
        Dim parm As HWPCONTROLLib.DHwpParameterSet
        Dim oprt As Long = 0

        parm = AxHwpCtrl1.ViewProperties
        oprt = parm.Item("OptionFlag")

        parm.SetItem("OptionFlag", innn)
        AxHwpCtrl1.ViewProperties = parm
        Return oprt
    End Function
#End Region

#Region "- Public Function - READ "
    ' PUBLIC FUNCTION READ
    '------------------------------------------------------------------------------
    '   문서의 TEXT를 읽어 들인다.
    '------------------------------------------------------------------------------
    '
    Public Function READ_DOC() As ocx_list_c
        Dim innn As ocx_list_c = Nothing

        ' An existing m_ocx_list is cleared and reused, so a list returned by an earlier call is
        ' this same object and is emptied here.
        If m_ocx_list Is Nothing Then
            m_ocx_list = New ocx_list_c()
        Else
            m_ocx_list.Clear()
        End If

        ' GET CURRENT
        Dim save_posi As ocx_posi_t
        ' The caret is saved here and restored at the end, because _READ_OBJS, GET_LAST_PARA,
        ' GET_LAST_POSI and the per-paragraph SetPos calls all move it.
        GetPos(save_posi)

        MoveFileTop()

        ' Only controls anchored in list 0 are collected, each with the offset and size that the
        ' paragraph walk below must skip.
        _READ_OBJS(m_ocx_list.objs)

        ' READ TEXT
        'SORT
        m_ocx_list.objs.Sort()

        ' begi is the index of the last object already consumed; it is not reset between
        ' paragraphs, so _NEXT_OBJS only ever looks forward in the sorted list.
        Dim begi As Integer = CInt(-1)
        Dim base As ArrayList = m_ocx_list.objs

        ' PARA
        Dim para_last As Integer = GET_LAST_PARA()
        ' PARA
        Dim posi_last As Integer
        Dim i As Integer
        ' Paragraphs 0 through the last index inclusive are visited, so a single-paragraph
        ' document still runs once with i = 0.
        For i = 0 To para_last Step 1
            '''''''''''''''''''''''''
            Dim find_posi As ocx_posi_t
            Dim posi_find As Integer
            '''''''''''''''''''''''''

            '''''''''''''''''''''''''
            ' POSI LAST
            posi_find = 0
            find_posi.list = 0

            ' End offset of paragraph i, compared below with its start offset so that empty
            ' paragraphs are skipped.
            posi_last = GET_LAST_POSI(0, i)

            ' FIND POSI
            SetPos(0, i, 0)
            GetPos(find_posi)

            ' POSI, PARA, POSI
            posi_find = find_posi.posi
            ' POSI

            If posi_last <> posi_find Then
                '''''''''''''''''''''''''
                ' ADD OBJECT
                Dim para_list As ocx_line_c = New ocx_line_c()

                ' *** OBJECT ***
                find_posi.para = i
                ' find_posi, holding list 0, paragraph i and the start offset, is reused later as
                ' the position of the closing carriage-return item.
                para_list.posi_para = i

                ' Each pass either reads the text before the next object in this paragraph and
                ' jumps past that object, or, when none is left, reads the rest and closes the
                ' line. Example: a 20-offset paragraph with a memo at offset 5 (size 3) reads 0 to
                ' 5, resumes at 8, finds no further object, reads 8 to 20 and adds a carriage
                ' return with posi_posi 20.
                Do While True
                    ' *** OBJECT ***

                    ' *** TEXT ***
                    Dim res_cnst As Integer = _NEXT_OBJS(base, i, begi, posi_find)
                    ' *** TEXT ***

                    ' *** OBJECT ***
                    If res_cnst >= 0 Then
                        ' OBJECT

                        Dim nexts_objs As ocx_objs_c = base.Item(res_cnst)
                        ' Recording the index makes the next search start after this object, so it
                        ' cannot be matched again even when its offset equals the new start.
                        begi = res_cnst
                        ' *** OBJECT ***

                        ' *** TEXT ***
                        Dim beggin As Integer = posi_find
                        ' The object's anchor offset ends this text run; reading then resumes at
                        ' that offset plus the object's size: 3 for memos, 1 for kinds 30 and 31,
                        ' OCX_CTRL_ADD_SIZE otherwise.
                        Dim ending As Integer = nexts_objs.posi.posi
                        ' No text is read when the object sits exactly at the current start, as
                        ' with two objects back to back.
                        If beggin < ending Then
                            _READ_TEXT(0, i, beggin, ending, para_list.data, False)
                        End If
                        ' *** TEXT ***

                        posi_find = nexts_objs.posi.posi + nexts_objs.size
                    Else
                        ' NOT FIND
                        ' *** TEXT ***

                        ' READ TEXT
                        Dim beggin As Integer = posi_find
                        Dim ending As Integer = posi_last
                        ' When the last object ends exactly at the paragraph end, the two offsets
                        ' are equal and no trailing text is read.
                        If beggin <> ending Then
                            _READ_TEXT(0, i, beggin, ending, para_list.data, False)
                        End If
                        ' READ TEXT

                        posi_find = 0
                    End If

                    ' After an object the search starts over; only the no-object branch falls
                    ' through to close the line.
                    If res_cnst >= 0 Then
                        Continue Do
                    End If

                    ' A paragraph that yielded no characters, such as one holding only objects,
                    ' adds no line, so m_ocx_list.line can have fewer entries than there are
                    ' paragraphs.
                    If para_list.data.Count > 0 Then
                        Dim last_data As New ocx_data_c()

                        ' The closing carriage return marks the paragraph break; posi_posi holds
                        ' the paragraph's end offset while posi keeps its start.
                        last_data.orgc = ControlChars.Cr
                        last_data.data = ControlChars.Cr
                        last_data.posi = find_posi
                        last_data.posi_posi = posi_last

                        para_list.data.Add(last_data)

                        m_ocx_list.line.Add(para_list)
                    End If

                    Exit Do

                Loop
            End If
        Next
        ' \ READ TEXT
        ' \ READ TABLE

        SetPos(save_posi)

        ' The list returned is m_ocx_list itself, not a copy.
        innn = m_ocx_list
        Return innn
    End Function

    ''' <summary>
    ''' Reads a table object's cells into its sub_list through _READ_TABLE; a Nothing argument
    ''' returns False without touching the control, and the loop body runs at most once.
    ''' </summary>
    Public Function READ_TABLE(ByVal pppp As ocx_objs_c) As Boolean
        Dim innn As Boolean = False

        innn = False
        Do While IsNothing(pppp) = False

            ' TABLE
            Dim setc As Boolean = _READ_TABLE(pppp)
            ' TABLE

            ' LAST SET
            innn = setc
            ' LAST SET

            Exit Do
        Loop

        Return innn
    End Function

    ''' <summary>
    ''' Returns whatever _READ_TBOX gives; the earlier assignment of True is always overwritten.
    ''' </summary>
    Public Function READ_TBOX(ByVal tbox As ocx_objs_c) As Boolean
        Dim innn As Boolean = False

        innn = True
        innn = _READ_TBOX(tbox)

        Return innn
    End Function


#End Region


#Region "Other"

    ''' <summary>
    ''' Starting from list id list, colours each list reached by repeated MovePos(101) steps with
    ''' one SelectAll per list, and returns how many lists were coloured. The walk stops once a step
    ''' leaves the caret in the same list, after that list has already been handled. The caret stays
    ''' in the last list and is not restored.
    ''' </summary>
    Public Function SET_FONTCOLR_TABLE(ByVal list As Integer, ByVal colr As ConsoleColor) As Integer
        Dim success As Integer = 0 ' 성공여부 n개 들어온다. 
        Dim loop_cont As Integer = 0
        Dim before As Integer = 0
        success = 0

        While True
            Dim curr_posi As ocx_posi_t
            curr_posi.list = list
            curr_posi.para = CLng(0)
            curr_posi.posi = CLng(0)
            SetPos(curr_posi)

            ' before stays 0, so the cell is coloured whenever its list id is positive. The caret
            ' is first moved to the start of that list, so SelectAll covers the requested cell.
            If list > before Then
                HwpRun("SelectAll")
                setFontColor(colr, "", False)
                Cancel()
                success += 1
            End If

            loop_cont = list
            ' Only the list id reached by this step is used; the paragraph and offset are ignored.
            MovePos(101)
            GetPos(curr_posi)
            list = CInt(curr_posi.list)
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ' CHECK NEXT PARA
            If loop_cont = list Then
                Exit While
            End If
            ' CHECK NEXT PARA
        End While

        Return success
    End Function


    ''' <summary>
    ''' Logs every line of a read result through _DEBUG_LINE without changing anything.
    ''' </summary>
    Private Sub _DEBUG_DOC(ByVal line_data As ArrayList)
        Dim line As ocx_line_c
        For Each line In line_data
            _DEBUG_LINE(line)
        Next
    End Sub
    Private Sub _DEBUG_LINE(ByVal line As ocx_line_c)
        ' Joins the data of each character item into one string and logs it with the line's list,
        ' paragraph and offset, each padded to width 3.
        Dim text As String = ""
        Dim count As Integer = line.data.Count

        Dim i As Integer
        For i = 0 To count - 1 Step 1
            ' PARA
            Dim para_list As ocx_data_c = line.data(i)
            ' PARA
            text = text & para_list.data.ToString
        Next
        UtilLog.DateLog("{0,3}-{1,3}-{2,3}[{3}]", line.posi.list, line.posi.para, line.posi.posi, text)
    End Sub

#End Region 'TEST

    ' _DELETE_UNRD_OBJS : 인식하지 못하는 특수 문자를 삭제
    '-----------------------------------------------------------
    '
    ' 인식하지 못하는 특수 문자를 삭제한다.
    '
    ' @param none
    '
    ' @return none
    '
    '------------------------------------------------------------------------------
    Private Sub _DELETE_UNRD_OBJS()
        ' Walks the control chain from last to first and deletes memo controls and the ids tested
        ' below, matched case-insensitively; all other controls are kept.
        With AxHwpCtrl1
            Dim disp As HWPCONTROLLib.DHwpCtrlCode
            Dim prev As HWPCONTROLLib.DHwpCtrlCode

            Dim prop As Long
            ' change visibility of control marks
            prop = SHOW_CTRL(True)

            ' delete not recognized object
            disp = .LastCtrl
            Do While disp IsNot Nothing
                ' prev is taken before any deletion, so the walk can go on from the predecessor
                ' after disp is removed.
                prev = disp.Prev

                Dim usds As String = disp.UserDesc
                Dim ctrl As String = disp.ctrlid
                ' Each id test is separate; since the ids differ, a control matches at most one of
                ' them and is deleted at most once.
                If StrComp(ctrl, "memo", CompareMethod.Text) = 0 Then
                    .DeleteCtrl(disp)
                End If

                '%dte,%ddt,%bmk(책갈피),%clk(상호참조),%hlk,idxm(찾아보기),%usr(메일머지),%smr
                If StrComp(ctrl, "%dte", CompareMethod.Text) = 0 Then
                    .DeleteCtrl(disp)
                End If
                If StrComp(ctrl, "%ddt", CompareMethod.Text) = 0 Then
                    .DeleteCtrl(disp)
                End If
                If StrComp(ctrl, "%bmk", CompareMethod.Text) = 0 Then
                    .DeleteCtrl(disp)
                End If
                If StrComp(ctrl, "%clk", CompareMethod.Text) = 0 Then
                    .DeleteCtrl(disp)
                End If
                If StrComp(ctrl, "%hlk", CompareMethod.Text) = 0 Then
                    .DeleteCtrl(disp)
                End If
                If StrComp(ctrl, "idxm", CompareMethod.Text) = 0 Then
                    .DeleteCtrl(disp)
                End If
                If StrComp(ctrl, "%usr", CompareMethod.Text) = 0 Then
                    .DeleteCtrl(disp)
                End If
                If StrComp(ctrl, "%smr", CompareMethod.Text) = 0 Then
                    .DeleteCtrl(disp)
                End If

                disp = prev
            Loop

            prop = SHOW_CTRL(prop)
        End With
    End Sub
#Region "- Private _GET_REPL_CODE -"
    ''' <summary>
    ''' Maps a character to a substitute using six zero-terminated code tables. The first entry of
    ''' each table is the substitute, and the input takes it when it equals any entry before the
    ''' terminating zero, that first entry included. A character found in no table is returned
    ''' unchanged.
    ''' </summary>
    Private Function _GET_REPL_CODE(ByVal innn As Char) As Char
        Dim repl As Char = innn
        Dim repl_hant As Char = "" & Chr(0)
        Dim repl_ansi As Char = "" & Chr(0)
        Dim repl_ascn As Long = 0

        ' con.·
        repl_ascn = HWP_CODE_MID_DOT(0)
        ' This table's first entry becomes the candidate replacement for the group.
        repl_ansi = Convert.ToChar(repl_ascn)
        For Each charascn As Long In HWP_CODE_MID_DOT
            If charascn = 0 Then
                Exit For
            ElseIf (Convert.ToChar(charascn) = innn) Then
                repl_hant = repl_ansi
                Exit For
            End If
        Next

        ' repl_hant is not reset between groups, so later groups reassign the same value unless
        ' one of them also matches; the last matching group wins.
        If repl_hant <> Chr(0) Then
            repl = repl_hant
        End If

        '========================================================================
        ' CON.««
        repl_ascn = HWP_CODE_SCKL_LLLL(0)
        repl_ansi = Convert.ToChar(repl_ascn)
        For Each charascn As Long In HWP_CODE_SCKL_LLLL
            If charascn = 0 Then
                Exit For
            ElseIf (Convert.ToChar(charascn) = innn) Then
                repl_hant = repl_ansi
                Exit For
            End If
        Next

        If repl_hant <> Chr(0) Then
            repl = repl_hant
        End If

        ' CON.»»
        repl_ascn = HWP_CODE_SCKL_RRRR(0)
        repl_ansi = Convert.ToChar(repl_ascn)
        For Each charascn As Long In HWP_CODE_SCKL_RRRR
            If charascn = 0 Then
                Exit For
            ElseIf (Convert.ToChar(charascn) = innn) Then
                repl_hant = repl_ansi
                Exit For
            End If
        Next

        If repl_hant <> Chr(0) Then
            repl = repl_hant
        End If

        ' ''««
        repl_ascn = HWP_CODE_SQUT_LLLL(0)
        repl_ansi = Convert.ToChar(repl_ascn)
        For Each charascn As Long In HWP_CODE_SQUT_LLLL
            If charascn = 0 Then
                Exit For
            ElseIf (Convert.ToChar(charascn) = innn) Then
                repl_hant = repl_ansi
                Exit For
            End If
        Next

        If repl_hant <> Chr(0) Then
            repl = repl_hant
        End If

        ' ''»»
        repl_ascn = HWP_CODE_SQUT_RRRR(0)
        repl_ansi = Convert.ToChar(repl_ascn)
        For Each charascn As Long In HWP_CODE_SQUT_RRRR
            If charascn = 0 Then
                Exit For
            ElseIf (Convert.ToChar(charascn) = innn) Then
                repl_hant = repl_ansi
                Exit For
            End If
        Next

        If repl_hant <> Chr(0) Then
            repl = repl_hant
        End If

        ' ""««
        repl_ascn = HWP_CODE_DQUT_LLLL(0)
        repl_ansi = Convert.ToChar(repl_ascn)
        For Each charascn As Long In HWP_CODE_DQUT_LLLL
            If charascn = 0 Then
                Exit For
            ElseIf (Convert.ToChar(charascn) = innn) Then
                repl_hant = repl_ansi
                Exit For
            End If
        Next

        If repl_hant <> Chr(0) Then
            repl = repl_hant
        End If

        ' ""»»
        repl_ascn = HWP_CODE_DQUT_RRRR(0)
        repl_ansi = Convert.ToChar(repl_ascn)
        For Each charascn As Long In HWP_CODE_DQUT_RRRR
            If charascn = 0 Then
                Exit For
            ElseIf (Convert.ToChar(charascn) = innn) Then
                repl_hant = repl_ansi
                Exit For
            End If
        Next

        If repl_hant <> Chr(0) Then
            repl = repl_hant
        End If
        '========================================================================

        Return repl
    End Function
#End Region

#Region "- Private _GET_TEXT -"
    ''' <summary>
    ''' Turns the characters of scanned chunks of kinds 2 and 3 into ocx_data_c items labelled with
    ''' list, para and a running offset from begp, stopping at endp. The scanned range is fixed by
    ''' the InitScan arguments; list, para and begp only label the items. Returns False if any
    ''' GetText result is above 100.
    ''' </summary>
    Private Function _GET_TEXT(
        ByVal list As Integer,
        ByVal para As Integer,
        ByVal begp As Integer,
        ByVal endp As Integer,
        ByRef save As ArrayList,
        Optional ByVal onyn As Boolean = False
    ) As Boolean
        Dim innn As Boolean = False
        '===================================================================================
        innn = True
        With AxHwpCtrl1
            ' INIT SCAN
            .InitScan(0, 255)

            Dim text As String
            Dim kind As Integer

            ' POSI
            Dim text_posi As ocx_posi_t
            Dim data As ocx_data_c

            text_posi.list = list
            text_posi.para = para
            text_posi.posi = begp

            ' TEXT
            kind = .GetText(text)
            If kind > 100 Then
                innn = False
            End If
            ' TEXT

            Do While kind > 0 And kind < 100
                ' TEXT
                Dim count As Integer = text.Length
                ' Kinds 2 and 3 are copied; any other kind from 1 to 99 ends the scan here, and 0
                ' or 100 and above end it through the loop condition.
                If kind = 2 Or kind = 3 Then
                    ' PARA
                    Dim para_list As Char() = text.ToCharArray()
                    count = para_list.Length
                    ' PARA

                    ' LOOP 
                    Dim i As Integer
                    For i = 0 To count - 1 Step 1
                        ' LOOP 
                        If text_posi.posi >= endp Then
                            Exit For
                        End If

                        data = New ocx_data_c()
                        data.orgc = para_list(i)
                        data.data = para_list(i)

                        data.posi = text_posi

                        save.Add(data)
                        text_posi.posi += 1
                    Next
                    ' LOOP 
                Else
                    Exit Do
                End If

                ' TEXT
                If onyn = True Then
                    ' With onyn True only the first chunk is used.
                    Exit Do
                End If

                kind = .GetText(text)
                If kind > 100 Then
                    innn = False
                End If
                ' TEXT
            Loop

            ' The scan is released on every normal exit, pairing with the InitScan above.
            If (kind > 100) Then
                innn = False
            End If

            ' RELEASE SCAN
            .ReleaseScan()
        End With

        Return innn
        '===================================================================================
    End Function

    ''' <summary>
    ''' Returns the index of the first object after begi anchored in paragraph para at offset posi
    ''' or later, or -1 when none remains; begi = -1 searches from the start. List ids are not
    ''' compared, since the objects READ_DOC collects all lie in list 0.
    ''' </summary>
    Private Function _NEXT_OBJS(ByVal base As ArrayList,
                               ByVal para As Integer, ByVal begi As Integer, ByVal posi As Integer) As Integer
        Dim innn As Integer = CInt(-1)
        '''''''''''''''''''''''''''''''''''''''''''''''
        ' TABLE & BOX

        ' TABLE & BOX
        ' OBJECT LIST
        Dim i As Integer
        For i = begi + 1 To base.Count - 1
            ' OBJECT LIST
            Dim next_objs As ocx_objs_c = base.Item(i)
            ' POSI, PARA, POSI
            Dim next_posi As ocx_posi_t = next_objs.posi
            ' POSI, PARA, POSI
            ' TABLE & BOX

            ' NEXT TABLE
            If next_posi.para = para And next_objs.posi.posi >= posi Then
                ' FIND TABLE
                innn = i
                Exit For
                ' FIND TABLE
            End If
            ' NEXT TABLE
        Next
        Return innn
    End Function

    ''' <summary>
    ''' Reads every non-empty paragraph of list cell.posi_list into cell.line_data, one ocx_line_c
    ''' per paragraph that yields text, ended by a carriage-return item as in READ_DOC. Unlike
    ''' READ_DOC it does not split around embedded objects, and it passes True as the last
    ''' _READ_TEXT argument. The caret is left inside the cell.
    ''' </summary>
    Private Function _READ_CELL(ByRef cell As ocx_objs_c) As Boolean
        Dim innn As Boolean = False
        innn = True
        Dim find As Integer = 0
        With AxHwpCtrl1
            Dim last As Integer = GET_LAST_PARA(cell.posi_list)
            Dim i As Integer
            For i = 0 To last Step 1
                Dim findposi As Integer = 0
                Dim last_posi As Integer
                Dim find_posi As ocx_posi_t
                ' LAST POSI
                find_posi.list = cell.posi_list

                last_posi = GET_LAST_POSI(cell.posi_list, i)

                ' FIND POSI
                SetPos(find_posi.list, i, 0)
                GetPos(find_posi)

                ' POSI, PARA, POSI
                findposi = find_posi.posi
                ' POSI

                If findposi <> last_posi Then
                    ''' LINE
                    Dim line As New ocx_line_c()

                    find_posi.para = i

                    line.posi_list = find_posi.list
                    line.posi_para = find_posi.para
                    ''' LINE

                    ''' READ TEXT
                    _READ_TEXT(find_posi.list, i, findposi, last_posi, line.data, True)
                    ''' READ TEXT
                    ' READ CELL
                    If line.data.Count > 0 Then
                        ''' CR
                        Dim last_data As New ocx_data_c()
                        last_data.orgc = ControlChars.Cr
                        last_data.data = ControlChars.Cr
                        last_data.posi = find_posi
                        last_data.posi_posi = last_posi

                        line.data.Add(last_data)

                        ''' CR
                        cell.line_data.Add(line)
                        ' find counts the added lines and alone decides the result, overriding the
                        ' earlier True.
                        find += 1
                    End If
                    ' READ CELL
                End If
            Next
        End With

        If find > 0 Then
            innn = True
        Else
            innn = False
        End If

        Return innn
    End Function
    ''' <summary>
    ''' Walks the control chain from HeadCtrl and appends an ocx_objs_c for each control anchored in
    ''' list 0, with its anchor, a kind from CtrlCh and the offsets it occupies. Tables and text
    ''' boxes also get posi_subl, the list id reached by MovePos(14) from the anchor, which
    ''' _READ_TABLE starts from. The result stays False, and the caret is left where the last table
    ''' or text box put it.
    ''' </summary>
    Private Function _READ_OBJS(ByRef save As ArrayList) As Boolean
        Dim innn As Boolean = False

        innn = False

        With AxHwpCtrl1
            Dim disp As HWPCONTROLLib.DHwpCtrlCode
            Dim next_disp As HWPCONTROLLib.DHwpCtrlCode
            Dim ctrl_desc As String
            Dim ctrl_ctls As String

            Dim disp_ctrs As Integer
            Dim disp_prms As HWPCONTROLLib.DHwpParameterSet
            Dim posi_kind As Integer
            Dim posi_posi As ocx_posi_t

            Dim prop As Long
            ' change visibility of control marks
            prop = SHOW_CTRL(True)

            ' search and insert object into m_ocx_list
            disp = .HeadCtrl
            Do While disp IsNot Nothing
                next_disp = disp.Next

                ctrl_desc = disp.UserDesc
                ctrl_ctls = disp.ctrlid

                disp_ctrs = disp.CtrlCh
                disp.GetAnchorPos(0)
                disp_prms = disp.GetAnchorPos(0)
                ' Example: a CtrlCh of 34 gives kind 2, since And 31 keeps only the low five bits;
                ' kinds therefore range from 0 to 31.
                posi_kind = disp_ctrs And 31
                _GET_POS(disp_prms, posi_posi)

                ' POSI : LIST, PARA, POSI
                If posi_posi.list = 0 Then
                    ' ADD OBJECT
                    Dim pppp_objs As New ocx_objs_c()
                    Dim tbox_posi As ocx_posi_t
                    Dim subl_posi As ocx_posi_t

                    ' Controls anchored in any other list are skipped by the test above.
                    pppp_objs.posi = posi_posi
                    pppp_objs.kind = posi_kind

                    ' SIZE
                    ' ctrl_ctls

                    If StrComp(ctrl_ctls, "memo", CompareMethod.Text) = 0 Then
                        ' The size is how far READ_DOC advances past the anchor before reading
                        ' text again.
                        pppp_objs.size = 3
                    Else
                        pppp_objs.size = OCX_CNST_C.OCX_CTRL_ADD_SIZE
                        If pppp_objs.kind = 30 Then
                            pppp_objs.size = 1
                        End If
                        If pppp_objs.kind = 31 Then
                            pppp_objs.size = 1
                        End If

                    End If

                    ' TABLE
                    If StrComp(ctrl_ctls, "tbl", CompareMethod.Text) = 0 Then
                        SetPos(pppp_objs.posi)
                        MovePos(14)
                        GetPos(subl_posi)
                        pppp_objs.posi_subl = subl_posi.list
                        ' Tables get kind 2 whatever CtrlCh gave.
                        pppp_objs.kind = 2
                    End If
                    ' TABLE

                    ' TEXT BOX
                    If StrComp(ctrl_ctls, "gso", CompareMethod.Text) = 0 Then
                        SetPos(pppp_objs.posi)
                        MovePos(14)
                        GetPos(tbox_posi)

                        pppp_objs.posi_subl = tbox_posi.list
                        ' A text box becomes kind 3 only when the step reached a list other than
                        ' 0; otherwise it keeps its CtrlCh kind but still records posi_subl.
                        If tbox_posi.list > 0 Then
                            pppp_objs.kind = 3
                        End If
                    End If
                    ' TEXT BOX

                    save.Add(pppp_objs)
                End If

                disp = next_disp
            Loop
            ' search and insert object into m_ocx_list

            prop = SHOW_CTRL(prop)
        End With
        Return innn
    End Function

    ''' <summary>
    ''' Starting from the table's first sub-list, reads each list with _READ_CELL into a new
    ''' ocx_objs_c and adds those that produced lines to tbl.sub_list. It steps between lists with
    ''' MovePos(101) until a step leaves the list id unchanged. innn is already True before the
    ''' loop, so the result does not depend on whether any cell was added.
    ''' </summary>
    Private Function _READ_TABLE(ByVal tbl As ocx_objs_c) As Boolean
        Dim innn As Boolean = False

        innn = True
        With AxHwpCtrl1
            ' REP TBOX
            Dim cell As Integer = tbl.posi_subl
            Dim before As Integer = 0
            Dim current As Integer = 0

            Do While True

                ' @@@ READ CELL @@@
                Dim cells_posi As ocx_posi_t
                cells_posi.list = cell
                cells_posi.para = CLng(0)
                cells_posi.posi = CLng(0)

                ' before stays 0, so only positive list ids are read; a zero id still takes part
                ' in the step below.
                If cell > before Then
                    ' ADD CELL
                    Dim pppp_objs As New ocx_objs_c()
                    pppp_objs.posi_list = cell

                    Dim is_set As Boolean = _READ_CELL(pppp_objs)

                    If is_set = True Then
                        tbl.sub_list.Add(pppp_objs)
                        innn = True
                    End If
                End If

                current = cell
                ' The step starts from wherever _READ_CELL left the caret inside the cell just
                ' read, since cells_posi is never applied with SetPos here.
                MovePos(101)
                GetPos(cells_posi)
                cell = CInt(cells_posi.list)
                ' CHECK NEXT PARA
                If current = cell Then
                    ' The walk ends when a step fails to reach another list, which also ends it
                    ' after the last cell.
                    Exit Do
                End If
                ' @@@ READ CELL @@@
            Loop
            '\ REP TBOX
        End With

        Return innn
    End Function
#End Region

End Class
