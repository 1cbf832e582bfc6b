' Reads, replaces and inserts document content in the ActiveX document control AxHwpCtrl1 for the
' partial class UtilHwpCtrl. Content moves as serialized strings through GetTextFile and
' SetTextFile with the "HWP" or "TEXT" format, or through files by building an action, filling its
' parameter set and calling Execute. Several inserts first load data into a separate LEHwpEdit
' instance, then copy and paste from it, save it to a temporary file or serialize it, and dispose
' it in a Finally block. Inserts act at the caret, so callers move it first with MovePos,
' MoveToEnd or MoveToBegin. Many methods silently drop thread interrupt and abort exceptions, and
' either log other exceptions or rethrow them.
Imports System.Windows.Forms
Imports LawEditor.FrameWork.Com

Partial Public NotInheritable Class UtilHwpCtrl
#Region " 필드 변수 선언 "

#End Region

#Region " 개체 변수 선언 "
    ' ActiveX Control
#End Region

    ''' <summary>
    ''' Passes straight through to the control's flag. GetData reads it before serializing and sets
    ''' it back to 0 when it was 0, so a read of the document does not leave an unmodified document
    ''' marked as changed.
    ''' </summary>
    Public Property IsModified() As Integer
        Get
            Return AxHwpCtrl1.IsModified
        End Get
        Set(ByVal value As Integer)
            AxHwpCtrl1.IsModified = value
        End Set
    End Property

#Region "\\\\ 도구 모음 ////////////////////////////////////////////////////////"

    ''' <summary>
    ''' 도구모음 보이기/감추기
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property isShowToolBar As Boolean
        Get
            ' Returns the value cached by the ShowToolBar setter; the control itself is not
            ' queried here.
            Return _ShowToolBar
        End Get
    End Property

    ''' <summary>
    ''' 도구모음 보이기/감추기
    ''' </summary>
    ''' <remarks></remarks>
    Public WriteOnly Property ShowToolBar As Boolean
        Set(ByVal value As Boolean)
            ' The control is updated before the cached field, so if the control call throws,
            ' isShowToolBar keeps reporting the previous value.
            AxHwpCtrl1.ShowToolBar(value)
            _ShowToolBar = value
        End Set
    End Property

#End Region


#Region "\\\\ 속성 ///////////////////////////////////////////////////////////"

#End Region

#Region "\\\\ 메소드 ////////////////////////////////////////////////////////"


    ''' <summary>
    ''' 블록으로 선택된 내용을 파일로 반환한다.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SaveBlockData(ByVal filename As String)
        ' Writes the selection in "HWP" format with no Argument item.
        SaveBlock(filename, "HWP")
    End Sub

    ''' <summary>
    ''' 블록으로 선택된 내용을 파일로 반환한다.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SaveBlockText(ByVal filename As String)
        ' Writes the selection in "TEXT" format and passes "code:ks" as the Argument item.
        SaveBlock(filename, "TEXT", "code:ks")
    End Sub

    ''' <summary>
    ''' Runs SaveBlockAction with FileName and Format set, and sets Argument only when arg is
    ''' non-empty, so an empty arg omits the item rather than setting it to an empty string.
    ''' </summary>
    Private Sub SaveBlock(ByVal filename As String, ByVal format As String, Optional ByVal arg As String = "")
        Dim act As HWPCONTROLLib.HwpAction
        Dim pst As HWPCONTROLLib.HwpParameterSet

        act = AxHwpCtrl1.CreateAction("SaveBlockAction")
        pst = act.CreateSet()

        pst.SetItem("FileName", filename)
        pst.SetItem("Format", format)
        If arg <> "" Then
            pst.SetItem("Argument", arg)
        End If
        act.Execute(pst)

        ' The existence of the output file is the only success test here; when it is missing, the
        ' path is logged and the exception reports that no block is selected.
        If Not System.IO.File.Exists(filename) Then
            ' 작업 로그
            UtilLog.DateLog(String.Format("File is not Exist! {0}", filename))
            Throw New Exception("선택된 블록이 존재하지 않습니다.")
        End If

    End Sub

    ''' <summary>
    ''' 문서가 비어 있는지 확인한다.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsEmpty() As Boolean
        Return AxHwpCtrl1.IsEmpty
    End Function

    ''' <summary>
    ''' 문서를 0으로 바꾸되 다시 사라지지 않는다. (기존소스 0으로 바뀐다. IsEmpty가 true로 되지 않음)
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Clear()
        ' Interrupt and abort exceptions are dropped and any other failure is only logged, so
        ' callers of Clear do not see control errors, unlike Clear2.
        Try
            ' 0- 변경후 저장하지 않고 종료
            ' 1- 1 변경 후 저장하지 않고 종료, 종료시 변경내용 묻지 않음
            AxHwpCtrl1.Clear(1)
        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch ex2 As System.Threading.ThreadAbortException
        Catch ex As Exception
            ' 작업 로그
            UtilLog.DateLog(ex)
        End Try
    End Sub


    ''' <summary>
    ''' 문서를 0으로 바꾸되 다시 사라지지 않는다.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Clear2()
        ' Calls the control's Clear without an argument and without exception handling, so any
        ' failure propagates to the caller.
        AxHwpCtrl1.Clear()
    End Sub

    ''' <summary>
    ''' 문단을 삭제한다
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ClearPara()
        ' Deletes the paragraph in two steps: SelectPara first, then Delete, with nothing in
        ' between.
        SelectPara()
        Delete()
    End Sub

    ''' <summary>
    ''' 문서를 한글 문서 양식으로 리턴한다.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetData(Optional ByVal bSelectBlock As Boolean = False) As String

        ' Stays "" for the whole document; becomes "saveblock" only when bSelectBlock is True,
        ' which limits GetTextFile to the selected block.
        Dim s_saveblock As String = ""
        Dim s_result As String = ""
        Try
            ' Captured before the Run and GetTextFile calls so the unmodified state can be
            ' restored after serialization.
            Dim n_Modify As Integer = AxHwpCtrl1.IsModified
            If (bSelectBlock) Then
                s_saveblock = "saveblock"
            End If
            Try
                ' The picture conversion and the serialization share one Try, so a failure in Run
                ' skips GetTextFile and leaves s_result empty, which is then logged below.
                AxHwpCtrl1.Run("PictureLinkedToEmbedded")
                s_result = AxHwpCtrl1.GetTextFile("HWP", s_saveblock)
            Catch ex1 As System.Threading.ThreadInterruptedException
            Catch ex2 As System.Threading.ThreadAbortException
            Catch ex As Exception
                ' 작업 로그
                UtilLog.DateLog(ex)
            End Try
            ' An empty result is logged with Path but not thrown; the caller simply receives "".
            If s_result = "" Then
                ' 작업 로그
                UtilLog.DateLog(String.Format("HWPControl GetData Error. file : {0}", Path))
            End If
            ' Reset only when the flag was 0 beforehand; a document that was already modified
            ' keeps whatever flag the control now reports.
            If n_Modify = 0 Then
                AxHwpCtrl1.IsModified = 0
            End If
        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch ex2 As System.Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        End Try

        Return s_result
    End Function

    ''' <summary>
    ''' With addToBottom True the caret goes to the bottom before and after inserting the
    ''' COM_TMPT_01 template from the document folder, so the page lands at the end and the caret
    ''' ends after it; with False, the template goes in at the current caret.
    ''' </summary>
    Public Sub addNewPage(Optional ByVal addToBottom As Boolean = True)

        If addToBottom Then
            MovePos(MOVE_POS_E.moveBottomOfFile)
        End If
        Me.InsertHWPFile(String.Format("{0}\{1}", UtilFolder.GetDocFolder, Resource.RFiles.COM_TMPT_01), addToBottom)

        If addToBottom Then
            MovePos(MOVE_POS_E.moveBottomOfFile)
        End If
    End Sub

    ''' <summary>
    ''' The caret always moves to the bottom first. With appendToNewPage True the file goes in
    ''' through InsertHWPFile; with False it is opened in a separate LEHwpEdit, serialized with
    ''' GetData and inserted as HWP data with InsertData.
    ''' </summary>
    Public Sub appendTemplete(ByVal doc_full_path As String, Optional ByVal appendToNewPage As Boolean = True)
        Try
            MovePos(MOVE_POS_E.moveBottomOfFile)
            If (appendToNewPage) Then
                InsertHWPFile(doc_full_path, True)
            Else
                Dim wcCtrl As New LEHwpEdit()
                Try
                    wcCtrl.UtilHwp.Open(doc_full_path, UtilHwpCtrl.OpenModeType.modeEditMode, False)
                    Me.InsertData(wcCtrl.UtilHwp.GetData())
                Catch ex As Exception
                    Throw ex
                Finally
                    ' Disposal sits in Finally, so the temporary editor is released whether Open,
                    ' GetData or InsertData succeeds or throws.
                    wcCtrl.Dispose()
                    wcCtrl = Nothing
                End Try
            End If

            '공백라인이 있으면 삭제
            If GetParaText(-1).Trim.Length = 0 AndAlso Not hasObjectInLine(-1) Then
                ' Removes a trailing paragraph only when GetParaText(-1) is whitespace-only and
                ' hasObjectInLine(-1) is False, so a paragraph holding just a table or picture is
                ' kept.
                Delete()
            End If


            ' Moving to the bottom again leaves the caret after the appended content whether or
            ' not the blank line was deleted.
            MovePos(MOVE_POS_E.moveBottomOfFile)
        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch ex2 As System.Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' 문서를 텍스트로 리턴한다.
    ''' bsaveblock = true 일 경우는 블럭지정된 영역에서 리턴한다.
    ''' </summary>
    ''' <param name="bsaveblock"></param>
    ''' <returns>string</returns>
    ''' <remarks></remarks>
    Public Function GetText(Optional ByVal bsaveblock As Boolean = False) As String

        ' Stays "" when anything below throws, because the exception is logged and not rethrown.
        Dim s_result As String = ""
        Try

            Dim s_saveblock As String = ""
            If bsaveblock Then
                s_saveblock = AxHwpCtrl1.GetTextFile("TEXT", "saveblock")
            Else
                s_saveblock = AxHwpCtrl1.GetTextFile("TEXT", "")
            End If

            If s_saveblock <> "" Then
                ' The array holds a backslash twice and a space; TrimStart removes any leading run
                ' of them, so "\ \abc" becomes "abc", while later characters are left alone.
                Dim vbCtrl As Char() = New Char(2) {"\"c, "\"c, " "c}
                s_saveblock = s_saveblock.TrimStart(vbCtrl)
            End If

            ' The trimmed text passes through GigoRestore, and a Nothing result is replaced by "",
            ' so GetText never returns Nothing.
            s_saveblock = GigoRestore(s_saveblock)
            If s_saveblock Is Nothing Then
                s_saveblock = ""
            End If

            s_result = s_saveblock.ToString()

        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch ex2 As System.Threading.ThreadAbortException
        Catch ex As Exception
            ' 작업 로그
            UtilLog.DateLog(ex)
        End Try

        Return s_result
    End Function

    ''' <summary>
    ''' 문서를 텍스트로 리턴한다.
    ''' </summary>
    ''' <returns>string</returns>
    ''' <remarks></remarks>
    Public Function GetTextNotrim() As String

        ' Unlike GetText, the raw TEXT output is returned without trimming or GigoRestore, and
        ' exceptions are not caught.
        Dim s_result As String

        s_result = AxHwpCtrl1.GetTextFile("TEXT", "")

        Return s_result
    End Function


    ''' <summary>
    ''' 문서를 설정한다.
    ''' </summary>
    ''' <param name="strData">string</param>
    ''' <param name="bInsert">bool</param>
    ''' <remarks>
    ''' 문서를 설정할 때에는 기존에 문서와 별개로 설정하는 것이므로
    ''' 기존 문서의 내용을 전부 삭제한 후에 설정한다.
    ''' bInsert = true 이면 현재 커서 위치에 입력한다.
    ''' </remarks>
    Public Sub SetData(ByVal strData As String, Optional ByVal bInsert As Boolean = False)
        ' The whole document is cleared before the data is checked, so SetData(Nothing) or
        ' SetData("") leaves an empty document. With bInsert True the data goes through
        ' InsertDocument; otherwise SetTextFile is tried, with a plain text fallback.
        Try
            '세팅하는 것이니까 내용을 지워준다.
            SelectAll()
            Delete()

            If strData Is Nothing Then
                Exit Sub
            End If

            ' InsertDocument calls SetData on its own LEHwpEdit with bInsert False, so the call
            ' chain ends there.
            If (bInsert) Then
                InsertDocument(strData)
            Else
                Try
                    If (strData.Length > 0) Then
                        ' Any return value other than 1 is treated as a failed HWP load and leads
                        ' to the fallback below.
                        If AxHwpCtrl1.SetTextFile(strData, "HWP", "") <> 1 Then
                            ' IndexOf > 0 ignores a match at index 0, and And evaluates both
                            ' tests. This exception is caught by the inner Catch and only logged,
                            ' so the caller is left with an empty document and no error.
                            If strData.IndexOf("AAAAAAAAAAAAAAAAAAA") > 0 And strData.IndexOf("////////////") > 0 Then
                                Throw New Exception("한글 컨트롤 SetTextFile 에러")
                            End If
                            ' The fallback inserts the raw string as plain text into the
                            ' already-cleared document.
                            InsertText(strData)
                        End If
                    End If
                Catch ex1 As System.Threading.ThreadInterruptedException
                Catch ex2 As System.Threading.ThreadAbortException
                Catch ex As Exception
                    ' 작업 로그
                    UtilLog.DateLog(ex)
                End Try
            End If
        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch ex2 As System.Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' 현재 커서 위치에 파일을 삽입한다.
    ''' </summary>
    ''' <param name="filePath">string</param>
    ''' <remarks></remarks>
    Public Sub InsertDocument2(ByVal filePath As String)
        ' Passes a file path directly to the control, with no error handling; InsertDocument below
        ' takes serialized data instead of a path.
        AxHwpCtrl1.InsertDocument(filePath)
    End Sub

    ''' <summary>
    ''' 문서를 설정한다.
    ''' </summary>
    ''' <param name="strData">string</param>
    ''' <remarks>
    ''' 별도의 문서에 내용을 설정한 후 선택하여 복사한다.
    ''' </remarks>
    Public Sub InsertDocument(ByVal strData As String, Optional ByVal isVbCrLf As Boolean = True)
        ' Loads strData into a separate editor, moves to its beginning, calls SelectCtrlFront and
        ' Copy there, then calls Paste on this control; the temporary editor is disposed in
        ' Finally even when Paste throws.
        Dim dlg As New LEHwpEdit()

        Try
            dlg.UtilHwp.SetData(strData)
            dlg.UtilHwp.MoveToBegin()
            dlg.UtilHwp.SelectCtrlFront()
            dlg.UtilHwp.Copy()
            Paste()

        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch ex2 As System.Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        Finally
            dlg.Dispose()
            dlg = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' 문서를 설정한다.
    ''' </summary>
    ''' <param name="strData">string</param>
    ''' <remarks>
    ''' 현재 커서 위치에 한글 문서 데이터를 삽입한다.
    ''' </remarks>
    Public Sub InsertData(ByVal strData As String)
        ' Null or empty data returns without touching the control. Unlike SetData, nothing is
        ' cleared first and "insertfile" is passed as the option.
        If (String.IsNullOrEmpty(strData)) Then Exit Sub
        Try
            ' A result other than 1 throws inside the Try, where it is caught and only logged, so
            ' appendHwpData and insertHwpDataToTop continue after a failed insert.
            If (AxHwpCtrl1.SetTextFile(strData, "HWP", "insertfile") <> 1) Then
                Throw New Exception("한글 컨트롤 SetTextFile 에러")
            End If
        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch ex2 As System.Threading.ThreadAbortException
        Catch ex As Exception
            ' 작업 로그
            UtilLog.DateLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' 문서 본문에 hwp 파일을 삽입한다.
    ''' </summary>
    ''' <param name="filePath"></param>
    ''' <remarks></remarks>
    Public Sub InsertHWPFile(ByVal filePath As String, Optional ByVal addToBottom As Boolean = True)
        Try

            ' Without addToBottom the file goes in at the current caret.
            If (addToBottom) Then
                MoveToEnd()
            End If

            ' The page break is run only when hwpProgramVersion_major equals 110 or 120, and it is
            ' inserted before the file even when addToBottom is False.
            If LawEditorProgramInfo.hwpProgramVersion_major = 110 Or LawEditorProgramInfo.hwpProgramVersion_major = 120 Then
                HwpRun("BreakPage")
            End If

            If GetText(False) Is Nothing Then
                AxHwpCtrl1.InsertDocument(filePath)
                Exit Sub
            End If

            ' The trimmed text length before insertion is the baseline used to detect whether the
            ' first insert added any text.
            Dim oLength As Integer = GetText(False).Trim.Length
            Dim oPara As Integer = GetPara()

            Dim act As HWPCONTROLLib.HwpAction = AxHwpCtrl1.CreateAction("InsertFile")
            Dim pst As HWPCONTROLLib.HwpParameterSet = act.CreateSet()

            ' GetDefault fills the set with default values before the items below override them.
            act.GetDefault(pst)

            pst.SetItem("FileName", filePath)
            ' The first attempt uses "HWPX"; a second attempt with "HWP" follows only if this one
            ' adds no text.
            pst.SetItem("FileFormat", "HWPX")
            pst.SetItem("KeepSection", "0")
            pst.SetItem("KeepCharshape", "0")
            pst.SetItem("KeepParashape", "0")
            pst.SetItem("KeepStyle", 0)

            act.Execute(pst)

            ' Example: with a 120-character document and a file whose text is "abc", an unchanged
            ' length of 120 after the HWPX attempt triggers the HWP retry. A file with no text,
            ' such as one holding only a picture, never triggers a retry.
            If (oLength = GetText(False).Trim.Length) AndAlso getHwpText(filePath).Trim.Length > 0 Then

                act = AxHwpCtrl1.CreateAction("InsertFile")
                pst = act.CreateSet()

                act.GetDefault(pst)
                pst.SetItem("FileName", filePath)
                pst.SetItem("FileFormat", "HWP")
                pst.SetItem("KeepSection", "0")
                pst.SetItem("KeepCharshape", "0")
                pst.SetItem("KeepParashape", "0")
                pst.SetItem("KeepStyle", 0)

                act.Execute(pst)
            End If

        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch ex2 As System.Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' 러닝 메카니즘 추가 - 2011.03.22
    ''' 2010.06.02에 제거했던 소스를 살려 IX2로 수정, 추후에 사용될 가능성이 있음
    ''' </summary>
    ''' <param name="addData"></param>
    ''' <remarks></remarks>
    Public Sub appendHwpData(ByRef addData As String, Optional ByVal isRemoveStyle As Boolean = False)

        Try
            ' The caret moves to the end before InsertData, so the data is appended; removeStyle
            ' runs even if InsertData only logged a failure.
            MoveToEnd()
            InsertData(addData)
            If (isRemoveStyle) Then
                removeStyle()
            End If
        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch ex2 As System.Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' 러닝 메카니즘 추가 - 2011.03.22
    ''' 2010.06.02에 제거했던 소스를 살려 IX2로 수정, 추후에 사용될 가능성이 있음
    ''' </summary>
    ''' <param name="addData"></param>
    ''' <remarks></remarks>
    Public Sub insertHwpDataToTop(ByRef addData As String, Optional ByVal isRemoveStyle As Boolean = False)

        Dim dlg As LEHwpEdit = Nothing

        Try
            dlg = New LEHwpEdit()
            ' The data goes in at the start of the document; the optional removeStyle call comes
            ' after the insert.
            MoveToBegin()
            InsertData(addData)
            If (isRemoveStyle) Then
                removeStyle()
            End If

        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch ex2 As System.Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        Finally
            If dlg IsNot Nothing Then
                dlg.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' MS-Word 문서를 Ctrl+C, V 입력시 한줄 내려가므로 수정
    ''' </summary>
    ''' <param name="innn_data"></param>
    ''' <remarks></remarks>
    Public Sub InsertHWPFileData(ByVal innn_data As String)
        Dim dlg As LEHwpEdit = Nothing
        Dim tmpfile As String = String.Empty

        Try

            ' A GUID file name keeps concurrent calls from sharing a temporary file.
            tmpfile = System.IO.Path.Combine(UtilFolder.GetTmpFolder, System.Guid.NewGuid.ToString + ".tmp")
            dlg = New LEHwpEdit()
            dlg.UtilHwp.SetData(innn_data)
            ' The data is saved to a file so it can go through InsertHWPFile, which appends it at
            ' the end with the InsertFile action instead of SetTextFile.
            dlg.UtilHwp.SaveAs(tmpfile)

            '[INDES-703]
            '기존 데이터가 있는 상황에서 복사 붙여넣기 하면 줄이 한줄 내려가는 현상 수정. 
            InsertHWPFile(tmpfile)

        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch ex2 As System.Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        Finally
            If dlg IsNot Nothing Then
                dlg.Dispose()
            End If

            ' tmpfile stays String.Empty if Path.Combine fails, and File.Exists returns False for
            ' it, so cleanup does not touch other files.
            If System.IO.File.Exists(tmpfile) Then
                UtilFile.DeleteFile(tmpfile)
            End If

        End Try

    End Sub

    Public Sub InsertCommandHwpData(ByVal innn_data As String)
        Dim dlg As LEHwpEdit = Nothing
        Try
            Dim bObj As Boolean = False

            dlg = New LEHwpEdit()
            dlg.UtilHwp.SetData(innn_data)
            ' Checked in the temporary editor after loading; when an object is present, the
            ' clipboard is cleared before copying.
            bObj = dlg.UtilHwp.hasObject()
            If (bObj) Then
                UtilContents.ClipboardClearData()
            End If

            dlg.UtilHwp.SelectAll()
            ' With objects, CopyClip and PasteClip are tried first, and the Copy and Paste pair is
            ' used only when PasteClip returns False. Without objects, Copy and Paste are used
            ' directly. Both paths copy the selection made by SelectAll.
            If (bObj) Then
                dlg.UtilHwp.CopyClip()
                If Not PasteClip() Then
                    dlg.UtilHwp.Copy()
                    Paste()
                End If
            Else
                dlg.UtilHwp.Copy()
                Paste()
            End If

        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch ex2 As System.Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        Finally
            If dlg IsNot Nothing Then
                dlg.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 현재 위치에 텍스트를 입력한다.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub InsertText(ByVal strData As String)
        Try
            Dim act As HWPCONTROLLib.HwpAction
            Dim pst As HWPCONTROLLib.HwpParameterSet

            ' Inserts strData at the caret through the InsertText action after GetDefault. SetData
            ' uses it as its plain text fallback.
            act = AxHwpCtrl1.CreateAction("InsertText")
            pst = act.CreateSet()

            act.GetDefault(pst)
            pst.SetItem("Text", strData)
            act.Execute(pst)
        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch ex2 As System.Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Optionally inserts a line break, then takes a full GetData snapshot and the caret position
    ''' before typing a marker string. The snapshot is taken first so that the fallback restore
    ''' returns a document without the marker.
    ''' </summary>
    Public Sub InsertEnter(Optional ByVal bEnter As Boolean = True)
        If (bEnter) Then
            InsertText(vbCrLf)
        End If
        Dim s_saveData As String = GetData
        Dim saveList As Integer
        Dim savepara As Integer
        Dim savepos As Integer
        GetPos(saveList, savepara, savepos)

        ' The marker gives the paragraph known content, so the selection from paragraph start to
        ' end and the ParaStyle.Text style cover it, and findText can locate it afterwards.
        Me.InsertText("문단초기화")
        Me.MoveParaBegin()
        HwpRun("Select")
        Me.MoveParaEnd()
        Me.ApplyStyle(ParaStyle.Text, False)
        Me.MoveParaBegin()

        ' The search runs downward from the top. If the marker is found, Delete is called; if not,
        ' the snapshot and saved position are restored with SetData and SetPos.
        If findText("문단초기화", UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "") Then
            Me.Delete()
        Else
            Me.SetData(s_saveData)
            Me.SetPos(saveList, savepara, savepos)
        End If

    End Sub

    ''' <summary>
    ''' 문서의 끝에 개행문자를 추가한다.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub InsertCrLf()
        Try
            Dim act As HWPCONTROLLib.HwpAction
            Dim pst As HWPCONTROLLib.HwpParameterSet

            Dim s_lastText As String = ""
            MoveToEnd()

            Dim n_list As Integer
            Dim n_para As Integer
            Dim n_pos As Integer
            Dim n_listUp As Integer
            Dim n_paraUp As Integer
            Dim n_posUp As Integer
            ' Walks upward from the end and deletes blank lines one at a time. It stops at the
            ' first line whose paragraph text is not blank, or when MoveLineUp leaves the position
            ' unchanged at the top. A single line break is then appended at the end.
            While True
                GetPos(n_list, n_para, n_pos)
                MoveLineUp()
                GetPos(n_listUp, n_paraUp, n_posUp)
                ' Matching list, paragraph and position values mean the caret could not move up;
                ' this is the exit when every line is blank.
                If n_list = n_listUp AndAlso n_para = n_paraUp AndAlso n_pos = n_posUp Then
                    Exit While
                End If
                GetTextPara(s_lastText)

                If s_lastText.Trim <> "" Then
                    Exit While
                Else
                    Me.DeleteLine()
                End If

            End While
            MoveToEnd()

            act = AxHwpCtrl1.CreateAction("InsertText")
            pst = act.CreateSet()

            act.GetDefault(pst)
            pst.SetItem("Text", vbCrLf)

            act.Execute(pst)

        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch ex2 As System.Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' 현재 위치에 개행문자를 추가한다. CharShape를 그대로 적용시킨다.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub InsertPara()
        Try
            Dim act As HWPCONTROLLib.HwpAction
            Dim pst As HWPCONTROLLib.HwpParameterSet

            ' Inserts a line break at the current caret without moving it first, unlike
            ' InsertCrLf.
            act = AxHwpCtrl1.CreateAction("InsertText")
            pst = act.CreateSet()

            act.GetDefault(pst)
            pst.SetItem("Text", vbCrLf)

            act.Execute(pst)

        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch ex2 As System.Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' CtrlexistsPosition에 현재 para만 검증
    ''' </summary>
    ''' <param name="objectLocList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function containsObject(ByVal objectLocList As List(Of HwpCtrlPos)) As Boolean
        ' Only List and Para are compared, so any entry in the caret's paragraph matches whatever
        ' its Pos is; an empty list returns False.
        Dim nList As Integer
        Dim nPara As Integer
        Dim nPos As Integer
        GetPos(nList, nPara, nPos)

        For Each item As HwpCtrlPos In objectLocList
            If item.List = nList And item.Para = nPara Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' The parameter order is paragraph, then list; -1 for either means the value from GetPara or
    ''' GetList. Example: hasTableObjectInLine(3) looks for a table at paragraph 3 of the caret's
    ''' current list.
    ''' </summary>
    Public Function hasTableObjectInLine(Optional ByVal nPara As Integer = -1, Optional ByVal nList As Integer = -1) As Boolean
        Try
            Dim tb_list As New List(Of HwpCtrlPos)
            ' Table positions are gathered through getTbCtrlPos and then matched on both Para and
            ' List.
            Me.getTbCtrlPos(tb_list, True)

            If nList = -1 Then
                nList = Me.GetList
            End If

            If nPara = -1 Then
                nPara = Me.GetPara
            End If

            For Each item As HwpCtrlPos In tb_list
                If item.Para = nPara And item.List = nList Then Return True
            Next

        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch ex2 As System.Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        End Try
        Return False
    End Function


#End Region

End Class
