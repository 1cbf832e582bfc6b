' Finds each occurrence of a bracket symbol in an HWP document string and lets a subclass fix the
' spacing around it, returning the edited document as a string. Check loads the data into its own
' LEHwpEdit and searches forward for F_SymBol. For each hit it calls CheckSymbolChange with
' offsets 1 to 14 until one returns True. Subclasses set F_SymBol and F_SBType in their
' constructors and may set IsReCheck to ask for another pass. They use SpaceDel and
' CheckingSpecialText on the same editor and cursor.
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Friend MustInherit Class CheckSymbolBase
    Friend F_SymBol As String = ""
    Friend F_SBType As SymBolType
    ''' <summary>
    ''' Gets the paragraph and character position of a hit and an offset from 1 to 14; returning
    ''' True stops the tries for that hit.
    ''' </summary>
    Friend MustOverride Function CheckSymbolChange(ByVal HwpCtl As LEHwpEdit, ByVal nParaF As Integer, ByVal nPosF As Integer, ByVal nCnt As Integer) As Boolean
    Friend Enum SymBolType
        Left = 0
        Right = 1
    End Enum

    ''' <summary>
    ''' Cleared at the start of every Check, so a caller can repeat Check until it stays False.
    ''' </summary>
    Public Property IsReCheck As Boolean = False

    ''' <summary>
    ''' Thread abort and interrupt are caught and dropped, so Check then returns "" if GetData was
    ''' not reached.
    ''' </summary>
    Public Function Check(ByVal sData As String, Optional ByVal viewLoading As Boolean = True) As String
        IsReCheck = False

        Dim sRstData As String = ""
        Dim nScount As Integer = 0

        Dim FirstRun As Integer = 1

        Dim toPara As Integer
        Dim toPos As Integer
        Dim toLen As Integer
        Dim enPara As Integer
        Dim enPos As Integer
        Dim enLen As Integer
        Dim nowPara As Integer
        Dim nowPos As Integer
        Dim nowLen As Integer

        Dim firstPara As Integer
        Dim firstPos As Integer
        Dim firstLen As Integer

        Dim prePara As Integer = 0
        Dim prePos As Integer = 0

        Using reqHwpCtrl As New LEHwpEdit
            Try
                With reqHwpCtrl
                    .UtilHwp.SetData(sData, False)
                    .UtilHwp.MoveToEnd()
                    ' GetPos fills list, paragraph and character in that order, so toPos is the
                    ' last paragraph index and the progress maximum; nowPara, nowPos and nowLen
                    ' follow the same order.
                    .UtilHwp.GetPos(toPara, toPos, toLen)

                    If viewLoading And LoadingHelper.bFirstShow = -1 Then
                        LoadingHelper.ProgressBarInitSecond(0, toPos, 1)
                        LoadingHelper.LoadingMessage("", "특수문자를 자동으로 교정합니다.")
                    End If


                    .UtilHwp.MoveToBegin()
                    Do While .UtilHwp.findText(F_SymBol, UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
                        .UtilHwp.GetPos(nowPara, nowPos, nowLen)

                        If FirstRun = 1 Then
                            firstPara = nowPara
                            firstPos = nowPos
                            firstLen = nowLen
                        Else
                            ' Edits move text, so the first hit's end is kept current below; a hit
                            ' in that paragraph at or before it means the search is back at the
                            ' first hit, and the loop ends.
                            If nowPara = firstPara And nowPos = firstPos And nowLen <= firstLen Then Exit Do
                            ' nScount is never reset, so the sixth hit anywhere that shares list
                            ' and paragraph with the previous hit ends the loop.
                            If nowPara = prePara And nowPos = prePos Then
                                nScount += 1
                            End If

                            If nScount > 5 Then Exit Do
                        End If

                        If viewLoading And LoadingHelper.bFirstShow = -1 Then
                            LoadingHelper.ProgressBarPerformStep(nowPos, "")
                        End If

                        For i As Integer = 1 To 14
                            If CheckSymbolChange(reqHwpCtrl, nowPos, nowLen, i) Then
                                If Me.F_SBType = SymBolType.Left Then
                                    ' On the first run the first hit's end is re-read after the
                                    ' edit: for 「 it is the cursor less one, and for 」 it comes
                                    ' from searching again from one place before the old end.
                                    If FirstRun = 1 Then
                                        .UtilHwp.GetPos(enPara, enPos, enLen)
                                        firstLen = enLen - 1
                                    End If
                                Else
                                    If FirstRun = 1 Then
                                        .UtilHwp.SetPos(nowPara, nowPos, nowLen - 1)
                                        If .UtilHwp.findText(Me.F_SymBol, UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "") Then
                                            .UtilHwp.GetPos(enPara, enPos, enLen)
                                            firstLen = enLen
                                        End If
                                    End If
                                End If

                                Exit For
                            End If
                        Next

                        prePara = nowPara
                        prePos = nowPos
                        FirstRun += 1
                    Loop
                    sRstData = .UtilHwp.GetData(False)
                End With
            Catch ex As Threading.ThreadAbortException
            Catch ex1 As Threading.ThreadInterruptedException
            Catch ex As Exception
                Throw ex
            End Try
        End Using
        Return sRstData
    End Function

    Public Function CheckingSpecialText(txt As String) As Boolean
        ' True if txt holds any listed punctuation mark or ㆍ: ")" gives True, "가" gives False.
        Dim pattern As String = "[~!@\#$%^&*\()\=+|\\/:;?""<>'ㆍ]"
        Dim regex As New System.Text.RegularExpressions.Regex(pattern)
        Return regex.IsMatch(txt)
    End Function

    ''' <summary>
    ''' Deletes the blanks between the cursor and the next non-blank character, rightward when
    ''' bRight is set and leftward otherwise. It stores that character in sLastTxt and returns the
    ''' blank count. At the paragraph edge with no non-blank character it deletes nothing, restores
    ''' the cursor, sets sLastTxt to "" and returns 0.
    ''' </summary>
    Public Function SpaceDel(ByVal reqHwpCtrl As LEHwpEdit, ByVal bRight As Boolean, ByRef sLastTxt As String) As Integer
        Dim i As Integer = 0
        Dim toList As Integer
        Dim toPara As Integer
        Dim toPos As Integer
        Dim enList As Integer
        Dim enPara As Integer
        Dim enPos As Integer
        Dim sTmp As String = ""

        With reqHwpCtrl
            .UtilHwp.GetPos(toList, toPara, toPos)

            Do While True
                ' Leftward, reaching character 0 with only blanks read ends the walk with nothing
                ' deleted.
                If Not bRight AndAlso toPos + i <= 0 Then
                    .UtilHwp.SetPos(toList, toPara, toPos)
                    sLastTxt = ""
                    i = 0
                    Exit Do
                End If

                If bRight Then
                    .UtilHwp.SelectText(toPara, toPos + i, toPara, toPos + i + 1)
                Else
                    .UtilHwp.SelectText(toPara, toPos + i, toPara, toPos + i - 1)
                End If

                sTmp = .UtilHwp.GetText(True)

                If sTmp = "" Then
                    .UtilHwp.Cancel()
                    .UtilHwp.SetPos(toList, toPara, toPos)
                    sLastTxt = ""
                    i = 0
                    Exit Do
                End If

                If sTmp.Trim <> "" Then
                    .UtilHwp.Cancel()

                    If i <> 0 Then
                        ' Selecting from toPos to toPos+i covers just the blanks walked over, in
                        ' either direction: starting rightward at 5 with blanks at 5 and 6 and a
                        ' letter at 7, i is 2, and the span 5 to 7 holding the two blanks is
                        ' deleted.
                        .UtilHwp.SelectText(toPara, toPos, toPara, toPos + i)
                        .UtilHwp.Delete()
                    End If

                    .UtilHwp.GetPos(enList, enPara, enPos)
                    If bRight Then
                        .UtilHwp.SetPos(enList, enPara, enPos - 1)
                    Else
                        If i = 0 Then
                            .UtilHwp.SetPos(enList, enPara, enPos + 1)
                        End If
                    End If

                    sLastTxt = sTmp
                    Exit Do
                End If

                If bRight Then
                    i += 1
                Else
                    i -= 1
                End If
            Loop
        End With

        ' Leftward i counts down, so Abs gives the count as a positive number.
        Return Math.Abs(i)
    End Function

End Class
