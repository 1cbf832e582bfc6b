''' <summary>
''' Editing through LEHwpEdit and its UtilHwpCtrl, the way the program's other parts do it, on the
''' stand-in control.
''' </summary>
Public Class HwpEditTests

    Private Const Jo1 As String = "제1조(목적) 이 법은 도로에 관한 사항을 정한다."
    Private Const Jo2 As String = "제2조(정의) 이 법에서 사용하는 용어의 뜻은 다음과 같다."
    ''' <summary>
    ''' Tests compare GetText().Trim() with this, so the editor's paragraph break must read back as
    ''' vbCrLf between the two articles.
    ''' </summary>
    Private Const Document As String = Jo1 & vbCrLf & Jo2

    ''' <summary>A new editor holding the two articles, the caret at the start.</summary>
    Private Shared Function NewEditor() As LEHwpEdit
        Dim editor As New LEHwpEdit
        editor.UtilHwp.InsertText(Document)
        ' Without this the caret would sit after the inserted text, and paragraph reads and
        ' searches in the tests would start at the end.
        editor.UtilHwp.MoveToBegin()
        Return editor
    End Function

    Private Shared Function TempFile(ByVal extension As String) As String
        ' The "N" format gives 32 hex digits without hyphens, so every call names a new file and
        ' tests cannot clash on disk.
        Return Path.Combine(Path.GetTempPath(), "hwp019-" & Guid.NewGuid().ToString("N") & extension)
    End Function

    <Fact>
    Public Sub InsertedTextIsReadByParagraphWhileTheCaretMoves()
        Using editor As LEHwpEdit = NewEditor()
            Dim hwp As UtilHwpCtrl = editor.UtilHwp
            Assert.Equal(Jo1, hwp.GetParaText().Trim())
            hwp.MoveNextPara()
            ' Paragraph numbers count from zero: one step from the start gives 1.
            Assert.Equal(1, hwp.GetPara())
            Assert.Equal(Jo2, hwp.GetParaText().Trim())
            Assert.Equal(Jo1, hwp.GetParaText(0).Trim())
            hwp.MovePrevPara()
            Assert.Equal(0, hwp.GetPara())
            Assert.Equal(Document, hwp.GetText().Trim())
        End Using
    End Sub

    <Fact>
    Public Sub FindTextSelectsTheMatchAndReplaceAllChangesEveryOne()
        Using editor As LEHwpEdit = NewEditor()
            Dim hwp As UtilHwpCtrl = editor.UtilHwp
            Assert.True(hwp.findText("이 법"))
            ' findText leaves the match selected, and GetText(True) returns the selection only.
            Assert.Equal("이 법", hwp.GetText(True))
            Assert.False(hwp.findText("하천"))
            hwp.MoveToEnd()
            ' Searching up from the end still reaches the first article, in paragraph 0.
            Assert.True(hwp.findText("제1조", UtilHwpCtrl.SEARCH_DIRECTION.up))
            Assert.Equal(0, hwp.GetPara())

            hwp.MoveToBegin()
            hwp.replaceAllText("이 법", "도로법")
            ' The expected text replaces both occurrences, one in each article, so replaceAllText
            ' must carry on past the first match.
            Assert.Equal(Document.Replace("이 법", "도로법"), hwp.GetText().Trim())
        End Using
    End Sub

    <Fact>
    Public Sub DataStringSetIntoANewEditorGivesTheSameDocument()
        Dim data As String
        Using editor As LEHwpEdit = NewEditor()
            ' The editor is disposed before the data is used, so the string must hold the whole
            ' document by itself.
            data = editor.UtilHwp.GetData()
        End Using
        Assert.False(String.IsNullOrEmpty(data))

        Using copy As New LEHwpEdit
            copy.UtilHwp.SetData(data)
            ' A document set as data is not an edit, as one opened from a file.
            Assert.Equal(0, copy.UtilHwp.IsModified)
            Assert.Equal(Document, copy.UtilHwp.GetText().Trim())
            Assert.Equal(data, copy.UtilHwp.GetData())

            ' Text that is no HWP data is typed in instead.
            copy.UtilHwp.SetData(Jo2)
            ' The non-data text replaces what the earlier SetData loaded: only Jo2 remains.
            Assert.Equal(Jo2, copy.UtilHwp.GetText().Trim())

            ' Data inserted at the caret joins the document there.
            copy.UtilHwp.MoveToEnd()
            ' The break makes the inserted document start a new paragraph, giving Jo2, vbCrLf,
            ' then both articles.
            copy.UtilHwp.InsertEnter()
            copy.UtilHwp.InsertData(data)
            Assert.Equal(Jo2 & vbCrLf & Document, copy.UtilHwp.GetText().Trim())
            Assert.Equal(1, copy.UtilHwp.IsModified)
        End Using
    End Sub

    <Fact>
    Public Sub DocumentDataIsInsertedAtTheCaret()
        Dim data As String
        Using source As New LEHwpEdit
            source.UtilHwp.InsertText(Jo2)
            data = source.UtilHwp.GetData()
        End Using

        Using editor As New LEHwpEdit
            editor.UtilHwp.InsertText(Jo1 & vbCrLf)
            ' The editor-level and the control-level InsertDocument are both checked to give the
            ' same two articles.
            editor.InsertDocument(data)
            Assert.Equal(Document, editor.UtilHwp.GetText().Trim())
        End Using
        Using editor As New LEHwpEdit
            editor.UtilHwp.InsertText(Jo1 & vbCrLf)
            editor.UtilHwp.InsertDocument(data)
            Assert.Equal(Document, editor.UtilHwp.GetText().Trim())
        End Using
    End Sub

    <Fact>
    Public Sub SavedDocumentOpensAgain()
        Dim file As String = TempFile(".hwp")
        Try
            Using editor As LEHwpEdit = NewEditor()
                Assert.True(editor.UtilHwp.SaveAs(file))
            End Using
            Using reader As New LEHwpEdit
                reader.UtilHwp.Open(file)
                Assert.Equal(Document, reader.UtilHwp.GetText().Trim())
            End Using
        Finally
            ' File.Delete does not throw when the file is missing, so this also runs when SaveAs
            ' failed.
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub TextFileIsTypedIntoTheDocumentItOpens()
        Dim file As String = TempFile(".txt")
        Try
            IO.File.WriteAllText(file, Jo1)
            Using reader As LEHwpEdit = NewEditor()
                ' Opening the text file replaces the two articles NewEditor put in, leaving only
                ' Jo1.
                reader.UtilHwp.Open(file)
                Assert.Equal(Jo1, reader.UtilHwp.GetText().Trim())
            End Using
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub DataIsShownInAWindowOfItsOwn()
        LEHwpEditGlobal.HwpTmpShow(Jo1)
        ' The window is looked up in OpenForms by the name LeHwpEditMain and closed in Finally, so
        ' it does not stay open for later tests.
        Dim window As frmHwpTmp = CType(Windows.Forms.Application.OpenForms("LeHwpEditMain"), frmHwpTmp)
        Try
            Assert.Equal(Jo1, window.LeHwpEditMain.UtilHwp.GetText().Trim())
        Finally
            window.Close()
        End Try
    End Sub

    <Fact>
    Public Sub FieldTextIsPutAndRead()
        Using editor As LEHwpEdit = NewEditor()
            Dim hwp As UtilHwpCtrl = editor.UtilHwp
            hwp.MoveToEnd()
            hwp.SetClickField("법령명", "field_end")
            Assert.True(hwp.IsExistField("법령명"))
            Assert.False(hwp.IsExistField("공포일"))

            ' FieldInsertText returns True only for a field that exists; for 공포일, which was never
            ' set, it returns False.
            Assert.True(hwp.FieldInsertText("법령명", "도로법"))
            Assert.Equal("도로법", hwp.GetFieldText("법령명"))
            hwp.ModifyFieldData("법령명", "하천법", False)
            Assert.Equal("하천법", hwp.GetFieldText("법령명"))
            Assert.False(hwp.FieldInsertText("공포일", "2026. 1. 1."))
        End Using
    End Sub

    <Fact>
    Public Sub DocumentSearchFindsARegularExpressionAndGoesRoundTheDocument()
        Dim search As UtilHwpCtrl.ocx_act_t
        ' A regular expression, not plain text, is passed as the search target.
        search.find_text = "(\.+\b*주요\b*내용)\b*"
        Dim first, again As UtilHwpCtrl.ocx_posi_t
        Using editor As LEHwpEdit = NewEditor()
            ' Inserted at the caret at the start, so the paragraphs become Jo2, "3. 주요내용", Jo1 and
            ' Jo2, and the match is in paragraph 1.
            editor.UtilHwp.InsertText(Jo2 & vbCrLf & "3. 주요내용" & vbCrLf)
            editor.UtilHwp.MoveFileTop()
            Assert.True(editor.UtilHwp.BEG_FIND(search))
            Assert.True(editor.UtilHwp.NEXT_FIND(search, first))
            ' There is only one match, so a second NEXT_FIND going round the document lands on the
            ' same paragraph and position.
            Assert.True(editor.UtilHwp.NEXT_FIND(search, again))
            ' Closes the search that BEG_FIND opened.
            editor.UtilHwp.END_FIND()
        End Using
        Assert.Equal(1L, first.para)
        Assert.Equal(first.para, again.para)
        Assert.Equal(first.posi, again.posi)
    End Sub

    <Fact>
    Public Sub TableFileIsInsertedOnceAndItsCellTextIsFound()
        Dim file As String = TempFile(".hwp")
        Try
            Using template As New LEHwpEdit
                template.UtilHwp.InsertTable("표", 2, 2)
                ' Moves from the first cell of the 2×2 table to the cell on its right before
                ' typing.
                template.UtilHwp.MoveTableRightCell()
                template.UtilHwp.InsertText("개   정   안")
                template.UtilHwp.SaveAs(file)
            End Using
            Using editor As LEHwpEdit = NewEditor()
                Dim hwp As UtilHwpCtrl = editor.UtilHwp
                hwp.InsertHWPFile(file, True)
                Dim text As String = hwp.GetText()
                ' Equal first and last positions show that the cell text was inserted once.
                Assert.Equal(text.IndexOf("개   정   안"), text.LastIndexOf("개   정   안"))
                hwp.MoveToBegin()
                ' The search reaches text inside a table cell, and the match is selected as in
                ' plain text.
                Assert.True(hwp.findText("개   정   안"))
                Assert.Equal("개   정   안", hwp.GetText(True))
            End Using
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

End Class
