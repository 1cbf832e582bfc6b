' Classifies each line of a law text in the HWP editor into heading levels with a chain of regular
' expressions, then rewrites paragraphs with per-level styles, indentation and fonts; it also
' builds and restyles addendum and revision-text documents. readyForAnalysisStructure must run
' before lawHwpStyling: it splits the editor's plain text into lawLines and fills the parallel
' lawLinesIdx and lawLinesStd arrays through analysisLawStructure and getLawLineType, and
' lawHwpStyling then walks the document paragraph by paragraph against those arrays.
' getLawLineType keeps a running level counter in argJumonStruct, together with lawTitle, and
' clearJomunArgc resets the counter below whichever level a line opens, so results depend on the
' order in which lines are fed in. Instance methods edit the LEHwpEdit given to the constructor.
' The shared methods load serialized data into scratch LEHwpEdit instances, edit them and return
' the new data, disposing the scratch editor in a Finally block.
Imports System.Text.RegularExpressions
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.HwpControl.UtilHwpCtrl
Imports LawEditor.FrameWork.Resource


Public Class UtilLawStyle

  ''' <summary>
  ''' One counter pair per level that getLawLineType recognises, in the order clearJomunArgc clears
  ''' them from the bottom up. The plain field holds the level's number, and the field ending in 2
  ''' holds the number after 의, as in 제2장의3. m_mugiho is 1 for a title or unclassified line, 2 for a
  ''' blank line in analysisLawStructure, and 0 otherwise. n_jogubun holds the line type: 1 to 12
  ''' for the levels, 0 for the title and 99 for other text.
  ''' </summary>
  Private Structure jomunStructure
    Dim a_pyun As Integer
    Dim a_pyun2 As Integer
    Dim b_jang As Integer
    Dim b_jang2 As Integer
    Dim c_jul As Integer
    Dim c_jul2 As Integer
    Dim d_kwan As Integer
    Dim d_kwan2 As Integer
    Dim e_jo As Integer
    Dim e_jo2 As Integer
    Dim f_hang As Integer
    Dim f_hang2 As Integer
    Dim g_ho As Integer
    Dim g_ho2 As Integer
    Dim h_mok As Integer
    Dim h_mok2 As Integer
    Dim i_seho As Integer
    Dim i_seho2 As Integer
    Dim j_semok As Integer
    Dim j_semok2 As Integer
    Dim k_seseho As Integer
    Dim k_seseho2 As Integer
    Dim l_sesemok As Integer
    Dim l_sesemok2 As Integer
    Dim m_mugiho As Integer
    Dim n_jogubun As Integer
  End Structure

  ''' <summary>
  ''' Text pieces of one classified line. a_word1 is the numbered heading, with spaces removed for
  ''' every level except the article. b_word2 is the rest of the line, and c_word3 is always set to
  ''' empty. d_word4 holds 1 only for an article line whose rest contains the first entry of
  ''' INDEX_GIHO_LIST_HANG, and 0 otherwise. z_standard is heading and rest joined, which
  ''' lawHwpStyling reshapes.
  ''' </summary>
  Private Structure jomunNameStructure
    Dim a_word1 As String
    Dim b_word2 As String
    Dim c_word3 As String
    Dim d_word4 As String
    Dim e_1hang As Integer
    Dim z_standard As String
  End Structure

  Private lawText_org As String
  ''' <summary>
  ''' Line-parallel arrays: lawLines holds the editor text split on CRLF, and lawLinesIdx and
  ''' lawLinesStd hold the level snapshot and text pieces for the line at the same index;
  ''' readyForAnalysisStructure sizes all of them to the same upper bound.
  ''' </summary>
  Private lawLines() As String
  Private lawLinesOrg() As String
  Private lawLinesIdx() As jomunStructure
  Private lawLinesStd() As jomunNameStructure
  ''' <summary>
  ''' Holds the first unclassified line seen by getLawLineType; while it is empty, the next such
  ''' line is taken as the title (type 0) rather than as text (type 99).
  ''' </summary>
  Private lawTitle As String
  ''' <summary>
  ''' Running level counter updated by every recognised line; each line's lawLinesIdx entry is a
  ''' copy taken right after the update, so later changes do not reach earlier entries.
  ''' </summary>
  Private argJumonStruct As jomunStructure

  Private Structure WarningInformation
    Public errorString As String
    Public jomunName As String
    Public jomunIndex As String
  End Structure

  Private Structure T_GUBUN_INFO
    Public list As Integer
    Public para As Integer
    Public pos As Integer
    Public Data As String
    Public Reserved As String
  End Structure

  ''' <summary>
  ''' One-based stack: slot 0 is never used, because push increments GUBUN_stackCount before
  ''' storing. At most 50 entries fit, and a 51st push throws IndexOutOfRangeException.
  ''' </summary>
  Private GUBUN_stack(50) As T_GUBUN_INFO
  Private GUBUN_stackCount As Integer


  Private gHaPattern As String
  Private gHoPattern As String
  Private gMoPattern As String

  ''' <summary>
  ''' Last heading strings seen by TraceSentence for each level; a new match at one level empties
  ''' the fields for the deeper levels.
  ''' </summary>
  Private gTempHaStr As String
  Private gTempHoStr As String
  Private gTempMoStr As String
  Private gTempSeStr As String
  Private gTempJoStr As String

  Dim LeHwpEditor As LEHwpEdit

  ''' <summary>
  ''' One addendum line for resetADStyling. jomunGubun picks the paragraph style and indent.
  ''' contentStr is appended after the heading, except for gubun 12, where it lists comma-separated
  ''' words to bold. otherLawFlag switches to the other-law layout.
  ''' </summary>
  Public Structure adStructure
    Dim jomunGubun As Integer
    Dim jomunStr As String
    Dim contentStr As String
    Dim otherLawFlag As Boolean
    Dim beforeJomunGubun As Integer
  End Structure


  ''' <summary>
  ''' Every instance method reads and edits this editor; the shared methods use their own scratch
  ''' editors instead.
  ''' </summary>
  Public Sub New(ByRef LeHwpEdit As LEHwpEdit)
    LeHwpEditor = LeHwpEdit
  End Sub
#Region "법령 스타일링 호출"
  ''' <summary>
  ''' Walks the editor's paragraphs in step with the arrays filled by readyForAnalysisStructure,
  ''' which must run first. A paragraph is rewritten only when it matches the expected
  ''' heading-plus-rest once spaces are ignored but differs in its spacing. Index 0 is never
  ''' processed because of the lookFor &gt; 0 test. The function always returns 0.
  ''' </summary>
  Public Function lawHwpStyling() As Integer

    Dim Lcurlist As Integer
    Dim LcurPara As Integer
    Dim LcurPos As Integer
    Dim sLineStr As String
    Dim execLineStr As String
    Dim oCtrlPos As HwpCtrlPos
    Dim lookFor As Integer
    Dim oAmount As Integer
    Dim Llist As Integer
    Dim Lpara As Integer
    Dim Lpos As Integer
    Dim errCnt As Integer = 0

    execLineStr = ""

    ' Records the last paragraph number so that the scan can stop when the cursor reaches it, then
    ' returns to the top of the file.
    LeHwpEditor.UtilHwp.MoveToEnd()
    LeHwpEditor.UtilHwp.GetPos(Lcurlist, LcurPara, LcurPos)
    LeHwpEditor.UtilHwp.MovePos(MOVE_POS_E.moveTopOfFile, 0, 0)

    Dim ii As Integer = 0
    For lookFor = ii To lawLines.Length - 1
      If lookFor > 0 Then
        sLineStr = LeHwpEditor.UtilHwp.getMunDanText_C()

        ' Leading spaces the stored line should carry for each type: three for types 1–4, none for
        ' 5, two for 6–7 and three for 8 and above. Example: a type 6 line with a_word1 ① and
        ' b_word2 X is expected as two spaces, '① X' and a CRLF.
        If (lawLinesIdx(lookFor).n_jogubun >= 1 And lawLinesIdx(lookFor).n_jogubun <= 4) Then
          execLineStr = "   "
        ElseIf (lawLinesIdx(lookFor).n_jogubun = 5) Then
          execLineStr = ""
        ElseIf (lawLinesIdx(lookFor).n_jogubun >= 6 And lawLinesIdx(lookFor).n_jogubun <= 7) Then
          execLineStr = "  "
        ElseIf (lawLinesIdx(lookFor).n_jogubun >= 8) Then
          execLineStr = "   "
        Else
          execLineStr = "   "
        End If
        execLineStr &= lawLinesStd(lookFor).a_word1 & " " & lawLinesStd(lookFor).b_word2 & vbCrLf

        ' Compares the texts with all spaces dropped. A paragraph that differs in more than
        ' spacing goes to the Else at the bottom, which only advances.
        If sLineStr.Replace(" ", "") = execLineStr.Replace(" ", "") Then
          ' An empty paragraph or an exact match needs no restyling.
          If (UtilString.NTrim(sLineStr, False).Trim = "" Or sLineStr = execLineStr) Then
            If (UtilString.NTrim(sLineStr, False).Trim = "") Then
              ' An empty paragraph is cleared only when a following line exists and that line is
              ' not a type 1–4 heading. It must also hold no table, image or equation control, so
              ' blank paragraphs that carry objects are kept.
              If (lookFor < lawLines.Length - 1) Then
                If Not ((lawLinesIdx(lookFor + 1).n_jogubun >= 1 And lawLinesIdx(lookFor + 1).n_jogubun <= 4)) Then
                  Dim ctrlPosList As New List(Of HwpCtrlPos)
                  Dim ctrlTextList As New List(Of String)
                  Dim Isctrl As Boolean = False

                  LeHwpEditor.UtilHwp.getTbCtrlPos(ctrlPosList, True)
                  LeHwpEditor.UtilHwp.getImgCtrlPos(ctrlPosList, False)
                  LeHwpEditor.UtilHwp.getEqedCtrlPos(ctrlPosList, ctrlTextList, True)

                  LeHwpEditor.UtilHwp.GetPos(Llist, Lpara, Lpos)

                  ' A control counts as lying in this paragraph when its list and paragraph
                  ' numbers equal the cursor's.
                  For Each pos In ctrlPosList
                    If pos.List = Llist And pos.Para = Lpara Then
                      Isctrl = True
                      Exit For
                    End If
                  Next
                  If Isctrl = False Then
                    LeHwpEditor.UtilHwp.HwpRun("Cancel")
                    LeHwpEditor.UtilHwp.MovePos(MOVE_POS_E.moveStartOfPara)
                    LeHwpEditor.UtilHwp.HwpRun("Select")
                    LeHwpEditor.UtilHwp.MovePos(MOVE_POS_E.moveEndOfPara)
                    LeHwpEditor.UtilHwp.HwpRun("Delete")
                  End If
                Else
                  LeHwpEditor.UtilHwp.MovePos(MOVE_POS_E.moveEndOfPara, 0, 0)
                End If
              Else
                LeHwpEditor.UtilHwp.MovePos(MOVE_POS_E.moveEndOfPara, 0, 0)
              End If
            Else
              LeHwpEditor.UtilHwp.MovePos(MOVE_POS_E.moveEndOfPara, 0, 0)
            End If
          Else ' 틀림, 스타일을 설정해준다.
            ' Only the spacing differs. The cursor is remembered, the paragraph's text is deleted,
            ' and the cursor returns to the remembered spot so that the line can be written again
            ' with the style for its type.
            errCnt += 1
            Dim Mlist As Integer
            Dim Mpara As Integer
            Dim Mpos As Integer
            LeHwpEditor.UtilHwp.GetPos(Mlist, Mpara, Mpos)
            LeHwpEditor.UtilHwp.HwpRun("Cancel") : LeHwpEditor.UtilHwp.MovePos(MOVE_POS_E.moveStartOfPara) : LeHwpEditor.UtilHwp.HwpRun("Select") : LeHwpEditor.UtilHwp.MovePos(MOVE_POS_E.moveEndOfPara)
            LeHwpEditor.UtilHwp.HwpRun("Delete")
            LeHwpEditor.UtilHwp.SetPos(Mlist, Mpara, Mpos)

            ' Types 1–4 use style 10 and the HYGODIC font with 3, 4, 5 or 6 leading spaces. Types
            ' 6–12 use styles 2–8 with 2, 2, 4, 6, 8, 10 or 12 spaces. Any other type uses style 6
            ' with no indent.
            Select Case lawLinesIdx(lookFor).n_jogubun
              Case 1, 2, 3, 4
                LeHwpEditor.UtilHwp.ApplyStyle(10, False)
                LeHwpEditor.UtilHwp.hwpSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True, False, False, "")
                If (lawLinesIdx(lookFor).n_jogubun = 1) Then
                  LeHwpEditor.UtilHwp.InsertText("   " & lawLinesStd(lookFor).a_word1 & " " & lawLinesStd(lookFor).b_word2 & vbCrLf)
                ElseIf (lawLinesIdx(lookFor).n_jogubun = 2) Then
                  LeHwpEditor.UtilHwp.InsertText("    " & lawLinesStd(lookFor).a_word1 & " " & lawLinesStd(lookFor).b_word2 & vbCrLf)
                ElseIf (lawLinesIdx(lookFor).n_jogubun = 3) Then
                  LeHwpEditor.UtilHwp.InsertText("     " & lawLinesStd(lookFor).a_word1 & " " & lawLinesStd(lookFor).b_word2 & vbCrLf)
                ElseIf (lawLinesIdx(lookFor).n_jogubun = 4) Then
                  LeHwpEditor.UtilHwp.InsertText("      " & lawLinesStd(lookFor).a_word1 & " " & lawLinesStd(lookFor).b_word2 & vbCrLf)
                End If
                LeHwpEditor.UtilHwp.MovePos(MOVE_POS_E.moveBottomOfList, 0, 0)
                LeHwpEditor.UtilHwp.changeParaShapeStyle(1, 230, "", 0)
              ' Article lines get style 1. AllReplaceCharShape then gives the heading the HYGODIC
              ' shape and the rest the SHINMYUNGJO shape.
              Case 5
                LeHwpEditor.UtilHwp.ApplyStyle(1, False)
                LeHwpEditor.UtilHwp.SetPos(Mlist, Mpara, Mpos) : LeHwpEditor.UtilHwp.InsertText(lawLinesStd(lookFor).a_word1)
                LeHwpEditor.UtilHwp.InsertText(" " & lawLinesStd(lookFor).b_word2 & vbCrLf)
                LeHwpEditor.UtilHwp.MovePos(MOVE_POS_E.moveStartOfPara, 0, 0)
                LeHwpEditor.UtilHwp.AllReplaceCharShape(lawLinesStd(lookFor).a_word1, lawLinesStd(lookFor).a_word1, 14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True, False, False)
                LeHwpEditor.UtilHwp.AllReplaceCharShape(lawLinesStd(lookFor).b_word2, lawLinesStd(lookFor).b_word2, 14, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2, False, False, False)
              Case 6
                LeHwpEditor.UtilHwp.ApplyStyle(2, False)
                LeHwpEditor.UtilHwp.InsertText("  " & lawLinesStd(lookFor).a_word1)
                LeHwpEditor.UtilHwp.InsertText(" " & lawLinesStd(lookFor).b_word2 & vbCrLf)
                LeHwpEditor.UtilHwp.MovePos(MOVE_POS_E.moveBottomOfList, 0, 0)
                ' When the next line opens a heading or an article (type 1–5), this line's
                ' z_standard text is reshaped to SHINMYUNGJO. The UBound check keeps lookFor + 1
                ' inside the array, and the cases below repeat the same step.
                If (lookFor < UBound(lawLinesIdx)) Then
                  If lawLinesIdx(lookFor + 1).n_jogubun >= 1 And lawLinesIdx(lookFor + 1).n_jogubun <= 5 Then
                    LeHwpEditor.UtilHwp.AllReplaceCharShape(lawLinesStd(lookFor).z_standard, lawLinesStd(lookFor).z_standard, 14, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2, False, False, False)
                  End If
                End If
              Case 7
                LeHwpEditor.UtilHwp.ApplyStyle(3, False)
                LeHwpEditor.UtilHwp.InsertText("  " & lawLinesStd(lookFor).a_word1)
                LeHwpEditor.UtilHwp.InsertText(" " & lawLinesStd(lookFor).b_word2 & vbCrLf)
                LeHwpEditor.UtilHwp.MovePos(MOVE_POS_E.moveBottomOfList, 0, 0)
                If (lookFor < UBound(lawLinesIdx)) Then
                  If lawLinesIdx(lookFor + 1).n_jogubun >= 1 And lawLinesIdx(lookFor + 1).n_jogubun <= 5 Then
                    LeHwpEditor.UtilHwp.AllReplaceCharShape(lawLinesStd(lookFor).z_standard, lawLinesStd(lookFor).z_standard, 14, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2, False, False, False)
                  End If
                End If
              Case 8
                LeHwpEditor.UtilHwp.ApplyStyle(4, False)
                LeHwpEditor.UtilHwp.InsertText("    " & lawLinesStd(lookFor).a_word1)
                LeHwpEditor.UtilHwp.InsertText(" " & lawLinesStd(lookFor).b_word2 & vbCrLf)
                LeHwpEditor.UtilHwp.MovePos(MOVE_POS_E.moveBottomOfList, 0, 0)
                If (lookFor < UBound(lawLinesIdx)) Then
                  If lawLinesIdx(lookFor + 1).n_jogubun >= 1 And lawLinesIdx(lookFor + 1).n_jogubun <= 5 Then
                    LeHwpEditor.UtilHwp.AllReplaceCharShape(lawLinesStd(lookFor).z_standard, lawLinesStd(lookFor).z_standard, 14, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2, False, False, False)
                  End If
                End If
              Case 9
                LeHwpEditor.UtilHwp.ApplyStyle(5, False)
                LeHwpEditor.UtilHwp.InsertText("      " & lawLinesStd(lookFor).a_word1)
                LeHwpEditor.UtilHwp.InsertText(" " & lawLinesStd(lookFor).b_word2 & vbCrLf)
                LeHwpEditor.UtilHwp.MovePos(MOVE_POS_E.moveBottomOfList, 0, 0)
                If (lookFor < UBound(lawLinesIdx)) Then
                  If lawLinesIdx(lookFor + 1).n_jogubun >= 1 And lawLinesIdx(lookFor + 1).n_jogubun <= 5 Then
                    LeHwpEditor.UtilHwp.AllReplaceCharShape(lawLinesStd(lookFor).z_standard, lawLinesStd(lookFor).z_standard, 14, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2, False, False, False)
                  End If
                End If
              Case 10
                LeHwpEditor.UtilHwp.ApplyStyle(6, False)
                LeHwpEditor.UtilHwp.InsertText("        " & lawLinesStd(lookFor).a_word1)
                LeHwpEditor.UtilHwp.InsertText(" " & lawLinesStd(lookFor).b_word2 & vbCrLf)
                LeHwpEditor.UtilHwp.MovePos(MOVE_POS_E.moveBottomOfList, 0, 0)
                If (lookFor < UBound(lawLinesIdx)) Then
                  If lawLinesIdx(lookFor + 1).n_jogubun >= 1 And lawLinesIdx(lookFor + 1).n_jogubun <= 5 Then
                    LeHwpEditor.UtilHwp.AllReplaceCharShape(lawLinesStd(lookFor).z_standard, lawLinesStd(lookFor).z_standard, 14, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2, False, False, False)
                  End If
                End If
              Case 11
                LeHwpEditor.UtilHwp.ApplyStyle(7, False)
                LeHwpEditor.UtilHwp.InsertText("          " & lawLinesStd(lookFor).a_word1)
                LeHwpEditor.UtilHwp.InsertText(" " & lawLinesStd(lookFor).b_word2 & vbCrLf)
                LeHwpEditor.UtilHwp.MovePos(MOVE_POS_E.moveBottomOfList, 0, 0)
                If (lookFor < UBound(lawLinesIdx)) Then
                  If lawLinesIdx(lookFor + 1).n_jogubun >= 1 And lawLinesIdx(lookFor + 1).n_jogubun <= 5 Then
                    LeHwpEditor.UtilHwp.AllReplaceCharShape(lawLinesStd(lookFor).z_standard, lawLinesStd(lookFor).z_standard, 14, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2, False, False, False)
                  End If
                End If
              Case 12
                LeHwpEditor.UtilHwp.ApplyStyle(8, False)
                LeHwpEditor.UtilHwp.InsertText("            " & lawLinesStd(lookFor).a_word1)
                LeHwpEditor.UtilHwp.InsertText(" " & lawLinesStd(lookFor).b_word2 & vbCrLf)
                LeHwpEditor.UtilHwp.MovePos(MOVE_POS_E.moveBottomOfList, 0, 0)
                If (lookFor < UBound(lawLinesIdx)) Then
                  If lawLinesIdx(lookFor + 1).n_jogubun >= 1 And lawLinesIdx(lookFor + 1).n_jogubun <= 5 Then
                    LeHwpEditor.UtilHwp.AllReplaceCharShape(lawLinesStd(lookFor).z_standard, lawLinesStd(lookFor).z_standard, 14, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2, False, False, False)
                  End If
                End If
              ' Same as the level cases, but with style 6, no indent, and a_word1 reshaped instead
              ' of z_standard.
              Case Else
                LeHwpEditor.UtilHwp.ApplyStyle(6, False)
                LeHwpEditor.UtilHwp.InsertText(lawLinesStd(lookFor).a_word1)
                LeHwpEditor.UtilHwp.InsertText(" " & lawLinesStd(lookFor).b_word2 & vbCrLf)
                LeHwpEditor.UtilHwp.MovePos(MOVE_POS_E.moveBottomOfList, 0, 0)
                If (lookFor < UBound(lawLinesIdx)) Then
                  If lawLinesIdx(lookFor + 1).n_jogubun >= 1 And lawLinesIdx(lookFor + 1).n_jogubun <= 5 Then
                    LeHwpEditor.UtilHwp.AllReplaceCharShape(lawLinesStd(lookFor).a_word1, lawLinesStd(lookFor).a_word1, 14, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2, False, False, False)
                  End If
                End If
            End Select
            LeHwpEditor.UtilHwp.MovePos(MOVE_POS_E.moveEndOfPara, 0, 0)
          End If
        Else
          ' The text differs beyond spacing, so it is left alone. The cursor steps to the next
          ' paragraph, and the loop stops once it is on the last paragraph recorded at the start.
          LeHwpEditor.UtilHwp.GetPos(Llist, Lpara, Lpos)
          LeHwpEditor.UtilHwp.MoveNextPara()
          If LcurPara = Lpara Then Exit For
        End If
      End If
    Next

    Return 0

  End Function

#End Region

  ''' <summary>
  ''' Normalises indentation and heading fonts in the whole document without the precomputed arrays.
  ''' The editor's data is copied into a scratch LEHwpEdit, every paragraph is classified on the fly
  ''' with getLawLineType, and the result replaces the original editor's data. getLawLineType shares
  ''' argJumonStruct and lawTitle with analysisLawStructure, and neither is reset here. A title
  ''' already recorded therefore stops the first plain line from being taken as the title.
  ''' </summary>
  Public Sub lawHwpStyleWithImage()
    Dim List As Integer
    Dim para As Integer
    Dim pos As Integer

    Dim eHwpEditor As New LEHwpEdit

    Dim sData As String
    sData = LeHwpEditor.UtilHwp.GetData(False)

    Dim Idx As Integer = 0
    Dim Lcurlist As Integer = 0
    Dim LcurPara As Integer = -1
    Dim LcurPos As Integer = 0
    Dim oJumunNum As jomunStructure = New jomunStructure
    Dim oJumunNames As jomunNameStructure = New jomunNameStructure
    Dim oViewType As LawViewType = Nothing

    ' An empty document has nothing to style; the scratch editor is disposed before returning.
    If (sData = "") Then
      eHwpEditor.Dispose()
      Return
    End If

    Try
      ' Turns the whole copy black, removes underlines and sets white shading before the
      ' per-paragraph work, so earlier colour marking does not reach the result.
      eHwpEditor.UtilHwp.Clear()
      eHwpEditor.UtilHwp.SetData(sData, False)
      eHwpEditor.UtilHwp.MovePos(MOVE_POS_E.moveTopOfFile, 0, 0)
      eHwpEditor.UtilHwp.HwpRun("Select")
      eHwpEditor.UtilHwp.MovePos(MOVE_POS_E.moveBottomOfFile, 0, 0)
      eHwpEditor.UtilHwp.InsertColor(RGB(0, 0, 0))
      eHwpEditor.UtilHwp.setUnderLine(False, "ALL", False)
      eHwpEditor.UtilHwp.setShadeColor(RGB(255, 255, 255), "ALL")
      eHwpEditor.UtilHwp.HwpRun("Cancel")
      eHwpEditor.UtilHwp.MovePos(MOVE_POS_E.moveTopOfFile, 0, 0)

      If LoadingHelper.bFirstShow = -1 Then
        LoadingHelper.ProgressBarInitSecond(0, Lcurlist, 1)
        LoadingHelper.LoadingMessage("", "현행 및 개정 문서를 스타일링하고 있습니다.")
      End If

      While (True)
        If LoadingHelper.bFirstShow = -1 Then
          LoadingHelper.ProgressBarPerformStep("")
        End If
        eHwpEditor.UtilHwp.GetPos(List, para, pos)

        ' Stops when the position equals the one saved on the previous pass, meaning the moves at
        ' nextStep no longer advance. The saved values are stored crosswise: LcurPara holds the
        ' list, LcurPos the paragraph and Lcurlist the position. They are compared the same way,
        ' and LcurPara starts at -1, so the first pass never matches.
        If (List = LcurPara) And (Lcurlist = pos) And (CInt(LcurPos) = para) Then
          Exit While
        End If

        Dim LineStr As String
        Dim nLineStr As String
        Dim LeftCnt As Integer

        LineStr = eHwpEditor.UtilHwp.getMunDanText_C

        nLineStr = LineStr
        If nLineStr Is Nothing Then
          nLineStr = ""
        End If

        ' Passing nLineStr keeps LineStr unchanged, because getLeftSpaceCount rewrites its ByRef
        ' argument.
        LeftCnt = getLeftSpaceCount(nLineStr)

        ' Returns the line type and fills oJumunNames.a_word1, the heading text searched for
        ' below.
        Dim Typeinteger As Integer = getLawLineType(nLineStr, oJumunNum, oJumunNames, oViewType)

        LcurPara = List
        LcurPos = para
        Lcurlist = pos

        If (Typeinteger >= 1) And (Typeinteger <= 4) Then
          ' And binds tighter than Or, so this reads as four separate type/indent pairs: types 1–4
          ' want 2, 3, 4 and 5 leading blanks. Example: a type 2 line with no blanks deletes
          ' nothing and then inserts three spaces.
          If (Typeinteger = 1) And (LeftCnt <> 2) Or _
            (Typeinteger = 2) And (LeftCnt <> 3) Or _
            (Typeinteger = 3) And (LeftCnt <> 4) Or _
            (Typeinteger = 4) And (LeftCnt <> 5) Then
            ' Selects from the paragraph start to the end of its leading blanks and deletes them,
            ' then returns to column 0 for the insert.
            eHwpEditor.UtilHwp.HwpRun("Cancel")
            eHwpEditor.UtilHwp.HwpRun("Select")
            eHwpEditor.UtilHwp.MovePos(List, para, LeftCnt)
            eHwpEditor.UtilHwp.HwpRun("Delete")
            eHwpEditor.UtilHwp.MovePos(List, para, 0)
          End If
          If (Typeinteger = 1) Then
            If (LeftCnt <> 2) Then eHwpEditor.UtilHwp.InsertText("  ")
            eHwpEditor.UtilHwp.MovePos(List, para, 0)
            ' Selects the first occurrence of the heading from the top and gives it the HYGODIC
            ' font; Cancel then drops the selection.
            eHwpEditor.UtilHwp.findText(oJumunNames.a_word1, UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
            eHwpEditor.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True, False, False, "")
            eHwpEditor.UtilHwp.HwpRun("Cancel")
          End If
          If (Typeinteger = 2) Then
            If (LeftCnt <> 3) Then eHwpEditor.UtilHwp.InsertText("   ")
            eHwpEditor.UtilHwp.MovePos(List, para, 0)
            eHwpEditor.UtilHwp.findText(oJumunNames.a_word1, UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
            eHwpEditor.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True, False, False, "")
            eHwpEditor.UtilHwp.HwpRun("Cancel")
          End If
          If (Typeinteger = 3) Then
            If ((LeftCnt <> 4)) Then eHwpEditor.UtilHwp.InsertText("    ")
            eHwpEditor.UtilHwp.MovePos(List, para, 0)
            eHwpEditor.UtilHwp.findText(oJumunNames.a_word1, UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
            eHwpEditor.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True, False, False, "")
            eHwpEditor.UtilHwp.HwpRun("Cancel")
          End If
          If (Typeinteger = 4) Then
            If ((LeftCnt <> 5)) Then eHwpEditor.UtilHwp.InsertText("     ")
            eHwpEditor.UtilHwp.MovePos(List, para, 0)
            eHwpEditor.UtilHwp.findText(oJumunNames.a_word1, UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
            eHwpEditor.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True, False, False, "")
            eHwpEditor.UtilHwp.HwpRun("Cancel")
          End If

        ElseIf (Typeinteger = 5) Then ' Jo
          ' Article lines carry no indent, so any leading blanks are deleted.
          If LeftCnt > 0 Then
            eHwpEditor.UtilHwp.HwpRun("Cancel")
            eHwpEditor.UtilHwp.HwpRun("Select")
            eHwpEditor.UtilHwp.MovePos(List, para, LeftCnt)
            eHwpEditor.UtilHwp.HwpRun("Delete")
          End If
          eHwpEditor.UtilHwp.MovePos(List, para, 0)
          eHwpEditor.UtilHwp.findText(oJumunNames.a_word1, UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
          eHwpEditor.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True, False, False, "")
          eHwpEditor.UtilHwp.HwpRun("Cancel")
        ElseIf (Typeinteger = 6) Or (Typeinteger = 7) Then
          ' Types 6 and 7 want 2 blanks, 8 wants 4, 9 wants 6, 10 wants 8, 11 wants 10 and 12
          ' wants 12. A mismatch deletes the existing blanks and inserts the right number.
          If LeftCnt <> 2 Then
            eHwpEditor.UtilHwp.HwpRun("Cancel") : eHwpEditor.UtilHwp.HwpRun("Select") : eHwpEditor.UtilHwp.MovePos(List, para, LeftCnt) : eHwpEditor.UtilHwp.HwpRun("Delete")
            eHwpEditor.UtilHwp.MovePos(List, para, 0)
            eHwpEditor.UtilHwp.InsertText("  ")
          End If
        ElseIf (Typeinteger = 8) Then
          If LeftCnt <> 4 Then
            eHwpEditor.UtilHwp.HwpRun("Cancel") : eHwpEditor.UtilHwp.HwpRun("Select") : eHwpEditor.UtilHwp.MovePos(List, para, LeftCnt) : eHwpEditor.UtilHwp.HwpRun("Delete")
            eHwpEditor.UtilHwp.MovePos(List, para, 0)
            eHwpEditor.UtilHwp.InsertText("    ")
          End If
        ElseIf (Typeinteger = 9) Then
          If LeftCnt <> 6 Then
            eHwpEditor.UtilHwp.HwpRun("Cancel") : eHwpEditor.UtilHwp.HwpRun("Select") : eHwpEditor.UtilHwp.MovePos(List, para, LeftCnt) : eHwpEditor.UtilHwp.HwpRun("Delete")
            eHwpEditor.UtilHwp.MovePos(List, para, 0)
            eHwpEditor.UtilHwp.InsertText("      ")
          End If
        ElseIf (Typeinteger = 10) Then
          If LeftCnt <> 8 Then
            eHwpEditor.UtilHwp.HwpRun("Cancel") : eHwpEditor.UtilHwp.HwpRun("Select") : eHwpEditor.UtilHwp.MovePos(List, para, LeftCnt) : eHwpEditor.UtilHwp.HwpRun("Delete")
            eHwpEditor.UtilHwp.MovePos(List, para, 0)
            eHwpEditor.UtilHwp.InsertText("        ")
          End If
        ElseIf (Typeinteger = 11) Then
          If LeftCnt <> 10 Then
            eHwpEditor.UtilHwp.HwpRun("Cancel") : eHwpEditor.UtilHwp.HwpRun("Select") : eHwpEditor.UtilHwp.MovePos(List, para, LeftCnt) : eHwpEditor.UtilHwp.HwpRun("Delete")
            eHwpEditor.UtilHwp.MovePos(List, para, 0)
            eHwpEditor.UtilHwp.InsertText("          ")
          End If
        ElseIf (Typeinteger = 12) Then
          If LeftCnt <> 12 Then
            eHwpEditor.UtilHwp.HwpRun("Cancel") : eHwpEditor.UtilHwp.HwpRun("Select") : eHwpEditor.UtilHwp.MovePos(List, para, LeftCnt) : eHwpEditor.UtilHwp.HwpRun("Delete")
            eHwpEditor.UtilHwp.MovePos(List, para, 0)
            eHwpEditor.UtilHwp.InsertText("            ")
          End If
        ElseIf (Typeinteger = 0) Then ' Muho
          ' The title line is left as it is.
          If (oJumunNum.m_mugiho = 1) And (oJumunNum.n_jogubun = 0) Then
            GoTo nextStep
          End If
          ' Unclassified text that begins with [ or < after trimming is indented by exactly two
          ' blanks. Other unclassified lines are not touched.
          If (oJumunNum.m_mugiho = 1) And (oJumunNum.n_jogubun = 99) Then
            If (LeftCnt <> 2) And ((Mid(LineStr.Trim, 1, 1) = "[") Or (Mid(LineStr.Trim, 1, 1) = "<")) Then
              eHwpEditor.UtilHwp.HwpRun("Cancel")
              eHwpEditor.UtilHwp.HwpRun("Select")
              eHwpEditor.UtilHwp.MovePos(List, para, LeftCnt)
              eHwpEditor.UtilHwp.HwpRun("Delete")
              eHwpEditor.UtilHwp.MovePos(List, para, 0)
              eHwpEditor.UtilHwp.InsertText("  ")
            End If
          End If
        End If

nextStep:
        ' These moves advance the loop; the check at the top of the loop ends the scan once they
        ' leave the position unchanged.
        eHwpEditor.UtilHwp.MovePos(MOVE_POS_E.moveEndOfPara, 0, 0)
        eHwpEditor.UtilHwp.MovePos(MOVE_POS_E.moveStartOfPara, 0, 0)
      End While

      sData = eHwpEditor.UtilHwp.GetData(False)

      ' Writes the styled copy back over the original editor.
      LeHwpEditor.UtilHwp.SetData(sData, False)
    Catch ex As Threading.ThreadInterruptedException
    Catch ex As Threading.ThreadAbortException
    Catch ex As Exception
      ' An interrupted or aborted thread ends the method quietly without writing anything back.
      ' Any other exception propagates, and Finally disposes the scratch editor in every case.
      Throw ex
    Finally
      eHwpEditor.Dispose()
    End Try

  End Sub

  ''' <summary>
  ''' Counts leading characters with codes 0 to 32, such as spaces, tabs and other control
  ''' characters. Because src is ByRef, each of them is also replaced with a plain space in the
  ''' caller's string. Nothing or an empty string gives 0. Example: a tab, a space, then '제1조' gives
  ''' 2 and leaves the caller holding two spaces and '제1조'.
  ''' </summary>
  Private Function getLeftSpaceCount(ByRef src As String) As Integer
    Dim rtnValue As Integer = 0

    If src Is Nothing Then
      Return 0
    End If

    If src.Length = 0 Then
      Return 0
    End If
    For i As Integer = 1 To src.Length
      If AscW(Mid(src, i, 1)) >= 0 And AscW(Mid(src, i, 1)) <= 32 Then
        Mid(src, i, 1) = " "
        rtnValue += 1
      Else
        Exit For
      End If
    Next
    Return rtnValue
  End Function


  ''' <summary>
  ''' Must run before lawHwpStyling. It takes the editor's plain text, splits it on CRLF into
  ''' lawLines, sizes the parallel arrays to the same upper bound and fills them through
  ''' analysisLawStructure. ViewType defaults to Current; Compare changes how getLawLineType reads
  ''' the titles of other-law articles.
  ''' </summary>
  Public Sub readyForAnalysisStructure(Optional ByVal ViewType As LawViewType = LawViewType.Current)

    lawText_org = LeHwpEditor.UtilHwp.GetText(False)
    lawLines = Split(lawText_org, vbCrLf)

    ReDim lawLinesOrg(UBound(lawLines))
    Array.Copy(lawLines, lawLinesOrg, lawLines.Length)
    ReDim lawLinesOrg(UBound(lawLines))
    ReDim lawLinesIdx(UBound(lawLines))
    ReDim lawLinesStd(UBound(lawLines))

    analysisLawStructure(lawLines, lawLinesIdx, lawLinesStd, ViewType)
  End Sub

  ''' <summary>
  ''' Rebuilds the editor from the COM_TMPT_01 template in the document folder and writes each
  ''' addendum item as its own paragraph. Style, indent and bolded text are chosen from jomunGubun
  ''' and otherLawFlag. A Nothing list does nothing, items with a blank jomunStr are skipped, and
  ''' gubun values outside 0–12 write nothing. The cursor ends at the document start.
  ''' </summary>
  Public Sub resetADStyling(ByVal jomunLists As List(Of adStructure))

    Dim RevParser As RevCommandParser
    Dim isFirstTitle As Boolean = False

    If jomunLists Is Nothing Then Exit Sub

    LeHwpEditor.UtilHwp.Open(String.Format("{0}\{1}", UtilFolder.GetDocFolder(), RFiles.COM_TMPT_01), UtilHwpCtrl.OpenModeType.modeEditMode, False)
    RevParser = New RevCommandParser

    Dim adItem As adStructure
    Dim lookFor As Integer
    Dim cmdText As String
    Dim cmdType As RevCommandDescType
    Dim indexType As LawPartType
    Dim boldWords() As String
    Dim boldWord As String

    Try
      For lookFor = 0 To jomunLists.Count - 1
        adItem = jomunLists(lookFor)
        If adItem.jomunStr.Trim = "" Then Continue For

        ' adItem is a copy of the structure in the list, so replacing tabs here leaves the
        ' caller's list unchanged.
        adItem.jomunStr = adItem.jomunStr.Replace(vbTab, " ")

        ' Gubun 0 is a centred title, and every title after the first is preceded by an empty
        ' paragraph. The title text is bolded in HYGODIC, along with any 부칙 or 附則 in it. The font
        ' is then reset to SHINMYUNGJO with justified alignment for what follows.
        If adItem.jomunGubun = 0 Then
          If Not isFirstTitle Then
            isFirstTitle = True
          ElseIf InStr(adItem.jomunStr, ContentsDefined.DOCUMENT_COMMAND_AD_TITLE) > 0 Then
            LeHwpEditor.UtilHwp.InsertEnter(True)
          Else
            LeHwpEditor.UtilHwp.InsertEnter(True)
          End If
          LeHwpEditor.UtilHwp.ApplyStyle(9, False)
          LeHwpEditor.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Center, "")
          LeHwpEditor.UtilHwp.InsertString(adItem.jomunStr)
          If adItem.contentStr.Trim.Length > 0 Then
            LeHwpEditor.UtilHwp.InsertString(" " & adItem.contentStr)
          End If
          LeHwpEditor.UtilHwp.MoveParaBegin()
          LeHwpEditor.UtilHwp.findText(UtilString.NTrim(adItem.jomunStr, False), UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
          LeHwpEditor.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True, False, False, "")
          LeHwpEditor.UtilHwp.MoveParaEnd()
          If adItem.jomunStr.Contains("부칙") Then
            LeHwpEditor.UtilHwp.MoveParaBegin()
            LeHwpEditor.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True, False, False, "부칙")
            LeHwpEditor.UtilHwp.MoveParaEnd()
          ElseIf adItem.jomunStr.Contains("附則") Then
            LeHwpEditor.UtilHwp.MoveParaBegin()
            LeHwpEditor.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True, False, False, "附則")
            LeHwpEditor.UtilHwp.MoveParaEnd()
          End If
          LeHwpEditor.UtilHwp.InsertEnter(True)
          LeHwpEditor.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2, False, False, False, "")
          LeHwpEditor.UtilHwp.MoveFileBottom()
          LeHwpEditor.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Both, "")
        Else
          ' Other-law lines that lack either '(다른' or '개정)' take a separate path. Index lines get
          ' styles 22 to 29 by their first index level and an indent text from
          ' IndexParser.ITEM_TYPE_INDT_TEXT; other lines get style 2, and the loop moves on.
          ' Example: '제3조(다른 법률의 개정)' contains both markers and falls through to the gubun
          ' branches below.
          If adItem.otherLawFlag Then
            If Not adItem.jomunStr.Contains("(다른") OrElse Not adItem.jomunStr.Contains("개정)") Then
              cmdText = adItem.jomunStr.Trim
              cmdType = RevParser.getCommandType(cmdText, Nothing)
              If cmdType = RevCommandDescType.Index Then
                indexType = IndexParser.getIndexFirstType(cmdText.Trim)
                ' <= compares the enum's underlying values, so every index type whose value is at
                ' or below JO shares style 22.
                If indexType <= LawPartType.JO Then
                  LeHwpEditor.UtilHwp.ApplyStyle(22, False)
                ElseIf indexType = LawPartType.HA Then
                  LeHwpEditor.UtilHwp.ApplyStyle(23, False)
                ElseIf indexType = LawPartType.HO Then
                  LeHwpEditor.UtilHwp.ApplyStyle(24, False)
                ElseIf indexType = LawPartType.MO Then
                  LeHwpEditor.UtilHwp.ApplyStyle(25, False)
                ElseIf indexType = LawPartType.SubItem Then
                  LeHwpEditor.UtilHwp.ApplyStyle(26, False)
                ElseIf indexType = LawPartType.SubItem2 Then
                  LeHwpEditor.UtilHwp.ApplyStyle(27, False)
                ElseIf indexType = LawPartType.SubItem3 Then
                  LeHwpEditor.UtilHwp.ApplyStyle(28, False)
                ElseIf indexType = LawPartType.SubItem4 Then
                  LeHwpEditor.UtilHwp.ApplyStyle(29, False)
                End If
                LeHwpEditor.UtilHwp.InsertString("  " & IndexParser.ITEM_TYPE_INDT_TEXT(indexType, 0) & adItem.jomunStr.Trim)
              Else
                LeHwpEditor.UtilHwp.ApplyStyle(2, False)
                LeHwpEditor.UtilHwp.InsertString("  " & adItem.jomunStr.Trim)
              End If
              LeHwpEditor.UtilHwp.InsertString(adItem.contentStr)
              LeHwpEditor.UtilHwp.InsertEnter(True)
              Continue For
            End If
          End If

          ' Gubun 1 is a justified style 9 paragraph in plain SHINMYUNGJO.
          If adItem.jomunGubun = 1 Then
            LeHwpEditor.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Both, "")
            LeHwpEditor.UtilHwp.ApplyStyle(9, False)
            LeHwpEditor.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2, False, False, False, "")
            LeHwpEditor.UtilHwp.InsertString(adItem.jomunStr)
            LeHwpEditor.UtilHwp.InsertEnter(True)
          ElseIf adItem.jomunGubun = 2 OrElse adItem.jomunGubun = 12 Then
            LeHwpEditor.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Both, "")
            LeHwpEditor.UtilHwp.ApplyStyle(1, False)
            LeHwpEditor.UtilHwp.hwpCtrlSetFontFace(ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2, False, "")
            LeHwpEditor.UtilHwp.setFontSize(14, "")
            LeHwpEditor.UtilHwp.setFontBold(False, "")
            If adItem.otherLawFlag Then
              LeHwpEditor.UtilHwp.InsertString("  " & adItem.jomunStr.Trim)
            Else
              LeHwpEditor.UtilHwp.InsertString(adItem.jomunStr.Trim)
            End If
            If adItem.jomunGubun = 2 Then
              LeHwpEditor.UtilHwp.InsertString(adItem.contentStr)
            End If
            If Not adItem.otherLawFlag Then
              LeHwpEditor.UtilHwp.MoveParaBegin()
              If adItem.jomunGubun = 12 AndAlso adItem.contentStr IsNot Nothing Then
                boldWords = adItem.contentStr.Split(","c)
                For Each boldWord In boldWords
                  LeHwpEditor.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True, False, False, boldWord.Trim)
                Next
              Else
                LeHwpEditor.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True, False, False, adItem.jomunStr.Trim)
              End If
            End If
            LeHwpEditor.UtilHwp.MoveParaEnd()
            LeHwpEditor.UtilHwp.InsertEnter(True)
          ElseIf adItem.jomunGubun = 3 And Not adItem.otherLawFlag Then
            LeHwpEditor.UtilHwp.ApplyStyle(2, False)
            LeHwpEditor.UtilHwp.InsertString("  " & adItem.jomunStr)
            LeHwpEditor.UtilHwp.InsertString(adItem.contentStr)
            LeHwpEditor.UtilHwp.InsertEnter(True)
          ElseIf adItem.jomunGubun = 3 And adItem.otherLawFlag Then
            LeHwpEditor.UtilHwp.ApplyStyle(2, False)
            LeHwpEditor.UtilHwp.InsertString("  " & adItem.jomunStr)
            LeHwpEditor.UtilHwp.InsertString(adItem.contentStr)
            LeHwpEditor.UtilHwp.InsertEnter(True)
          ElseIf adItem.jomunGubun = 4 And Not adItem.otherLawFlag Then
            LeHwpEditor.UtilHwp.ApplyStyle(3, False)
            LeHwpEditor.UtilHwp.InsertString("  " & adItem.jomunStr)
            LeHwpEditor.UtilHwp.InsertString(adItem.contentStr)
            LeHwpEditor.UtilHwp.InsertEnter(True)
          ElseIf adItem.jomunGubun = 4 And adItem.otherLawFlag Then
            LeHwpEditor.UtilHwp.ApplyStyle(3, False)
            LeHwpEditor.UtilHwp.InsertString("  " & adItem.jomunStr)
            LeHwpEditor.UtilHwp.InsertString(adItem.contentStr)
            LeHwpEditor.UtilHwp.InsertEnter(True)
          ElseIf adItem.jomunGubun = 5 Then
            LeHwpEditor.UtilHwp.ApplyStyle(4, False)
            LeHwpEditor.UtilHwp.InsertString("    " & adItem.jomunStr)
            LeHwpEditor.UtilHwp.InsertString(adItem.contentStr)
            LeHwpEditor.UtilHwp.InsertEnter(True)
          ElseIf adItem.jomunGubun = 6 Then
            LeHwpEditor.UtilHwp.ApplyStyle(5, False)
            LeHwpEditor.UtilHwp.InsertString("      " & adItem.jomunStr)
            LeHwpEditor.UtilHwp.InsertString(adItem.contentStr)
            LeHwpEditor.UtilHwp.InsertEnter(True)
          ElseIf adItem.jomunGubun = 7 Then
            LeHwpEditor.UtilHwp.ApplyStyle(6, False)
            LeHwpEditor.UtilHwp.InsertString("        " & adItem.jomunStr)
            LeHwpEditor.UtilHwp.InsertString(adItem.contentStr)
            LeHwpEditor.UtilHwp.InsertEnter(True)
          ElseIf adItem.jomunGubun = 8 Then
            LeHwpEditor.UtilHwp.ApplyStyle(7, False)
            LeHwpEditor.UtilHwp.InsertString("          " & adItem.jomunStr)
            LeHwpEditor.UtilHwp.InsertString(adItem.contentStr)
            LeHwpEditor.UtilHwp.InsertEnter(True)
          ElseIf adItem.jomunGubun = 9 Then
            LeHwpEditor.UtilHwp.ApplyStyle(8, False)
            LeHwpEditor.UtilHwp.InsertString("            " & adItem.jomunStr)
            LeHwpEditor.UtilHwp.InsertString(adItem.contentStr)
            LeHwpEditor.UtilHwp.InsertEnter(True)
          ElseIf adItem.jomunGubun = 10 Then
            ' Gubun 10 uses style 2, with two leading spaces for other-law items and none
            ' otherwise.
            If adItem.otherLawFlag Then
              If adItem.beforeJomunGubun = 2 Then
                LeHwpEditor.UtilHwp.ApplyStyle(2, False)
                LeHwpEditor.UtilHwp.InsertString("  " & adItem.jomunStr)
                LeHwpEditor.UtilHwp.InsertString(adItem.contentStr)
                LeHwpEditor.UtilHwp.InsertEnter(True)
              Else
                LeHwpEditor.UtilHwp.ApplyStyle(2, False)
                LeHwpEditor.UtilHwp.InsertString("  " & adItem.jomunStr)
                LeHwpEditor.UtilHwp.InsertString(adItem.contentStr)
                LeHwpEditor.UtilHwp.InsertEnter(True)
              End If
            Else
              LeHwpEditor.UtilHwp.ApplyStyle(2, False)
              LeHwpEditor.UtilHwp.InsertString(adItem.jomunStr)
              LeHwpEditor.UtilHwp.InsertString(adItem.contentStr)
              LeHwpEditor.UtilHwp.InsertEnter(True)
            End If
          ElseIf adItem.jomunGubun = 11 Then
            ' Gubun 11 inserts jomunStr as editor data through InsertData rather than as plain
            ' text.
            LeHwpEditor.UtilHwp.InsertData(adItem.jomunStr)
            LeHwpEditor.UtilHwp.InsertEnter(True)
          End If
        End If
      Next
    Catch ex As Threading.ThreadInterruptedException
    Catch ex As Threading.ThreadAbortException
    Catch ex As Exception
      ' A thread interruption or abort stops the writing quietly, and the cursor still moves to
      ' the start; other exceptions propagate.
      Throw ex
    End Try

    LeHwpEditor.UtilHwp.MoveToBegin()
  End Sub

  ''' <summary>
  ''' Classifies every line in order, so the running counter in argJumonStruct carries from one line
  ''' to the next. It first clears the counter and the stored title, so the first unclassified line
  ''' becomes the title. The three arrays must already be sized to match lawLines.
  ''' </summary>
  Private Sub analysisLawStructure(ByRef lawLines() As String, ByRef lawLinesIdx() As jomunStructure, ByRef lawLinesStd() As jomunNameStructure, ByVal ViewType As LawViewType)

    Dim jomunNum As jomunStructure
    Dim jomunNames As jomunNameStructure

    Dim lineTypeInteger As Integer

    clearJomunArgc("편1")
    lawTitle = ""
    For lookFor = 0 To lawLines.Length - 1 Step 1
      If lawLines(lookFor) <> "" Then
        lineTypeInteger = getLawLineType(lawLines(lookFor), lawLinesIdx(lookFor), lawLinesStd(lookFor), ViewType)
        If lineTypeInteger = 4 And lawLinesStd(lookFor).d_word4 = 1 Then
          lawLinesIdx(lookFor).f_hang = 1
          lawLinesStd(lookFor).z_standard = "   " & lawLinesStd(lookFor).a_word1 & " " & lawLinesStd(lookFor).b_word2
        End If
        If lineTypeInteger >= 1 And lineTypeInteger <= 4 Then
          lawLinesStd(lookFor).z_standard = "   " & lawLinesStd(lookFor).a_word1 & " " & lawLinesStd(lookFor).b_word2
        ElseIf lineTypeInteger = 5 Then
          lawLinesStd(lookFor).z_standard = lawLinesStd(lookFor).a_word1 & " " & lawLinesStd(lookFor).b_word2
        ElseIf lineTypeInteger = 6 Then
          lawLinesStd(lookFor).z_standard = "  " & lawLinesStd(lookFor).a_word1 & " " & lawLinesStd(lookFor).b_word2
        ElseIf lineTypeInteger = 7 Then
          lawLinesStd(lookFor).z_standard = "  " & lawLinesStd(lookFor).a_word1 & " " & lawLinesStd(lookFor).b_word2
        ElseIf lineTypeInteger = 8 Then
          lawLinesStd(lookFor).z_standard = "   " & lawLinesStd(lookFor).a_word1 & " " & lawLinesStd(lookFor).b_word2
        ElseIf lineTypeInteger >= 9 Then
          lawLinesStd(lookFor).z_standard = "   " & lawLinesStd(lookFor).a_word1 & " " & lawLinesStd(lookFor).b_word2
        End If
        lawLinesStd(lookFor).z_standard = lawLinesStd(lookFor).a_word1 & " " & lawLinesStd(lookFor).b_word2
      Else
        ' A blank line copies the current counter, so it sits at the level of the line above, and
        ' is marked with m_mugiho 2. Its lawLinesStd entry stays empty.
        lawLinesIdx(lookFor) = argJumonStruct
        lawLinesIdx(lookFor).m_mugiho = 2
      End If
    Next

  End Sub

  ''' <summary>
  ''' Classifies one line by trying the patterns in a fixed order: part headings, then the article,
  ''' then the eight lower levels. It stops at the first pattern that matches at the line start,
  ''' after up to 100 spaces. On a match it clears the counter below that level, stores the number,
  ''' copies the counter into LineIdx and splits the line into heading and rest. The return value is
  ''' the type; unmatched lines return 0 as the title or as type 99 text.
  ''' </summary>
  Private Function getLawLineType(ByVal srcLine As String, ByRef LineIdx As jomunStructure, ByRef LineStd As _
                                     jomunNameStructure, ByVal ViewType As LawViewType) As Integer
    Dim Pyun As Integer
    Dim Jang As Integer
    Dim Jul As Integer
    Dim Kwan As Integer
    Dim nPos As Integer
    Dim subNo As Integer
    Dim regExp As System.Text.RegularExpressions.Match
    Dim regExp1 As System.Text.RegularExpressions.Match
    Dim regExp2 As System.Text.RegularExpressions.Match
    Dim regExp3 As System.Text.RegularExpressions.Match
    Dim regExp4 As System.Text.RegularExpressions.Match
    Dim regExp5 As System.Text.RegularExpressions.Match
    Dim regExp6 As System.Text.RegularExpressions.Match
    Dim regExp7 As System.Text.RegularExpressions.Match
    Dim regExp8 As System.Text.RegularExpressions.Match
    Dim regPattern As String
    Dim regPattern1 As String
    Dim regPattern2 As String
    Dim regPattern3 As String
    Dim regPattern4 As String
    Dim regPattern5 As String
    Dim regPattern6 As String
    Dim regPattern7 As String
    Dim regPattern8 As String

    ' Group 2 is the number, group 3 the unit character and group 5 the number after 의. For
    ' example, '제2장의3 총칙' gives 2, 장 and 3.
    regPattern = "(^[ ]{0,100}[제|第][ ]{0,100}(\d{1,})([편|編|章|장|절|節|관|款])(의(\d{1,}))*)"
    regPattern1 = "(^[ ]{0,100}[제|第][ ]{0,100}(\d{1,})([조|條])(의(\d{1,}))*)"
    ' These headings use a symbol from INDEX_SYMBOL_HANG_DESC or a number in angle brackets. Group
    ' 2 holds either form, and group 6 holds the number after 의.
    regPattern2 = "^[ ]{0,100}((([" & PatternDefined.INDEX_SYMBOL_HANG_DESC & "])|(<\d{1,}>))(의(\d{1,}))*)"

    ' The lower levels differ only in punctuation: a number then a dot, a symbol from
    ' INDEX_SYMBOL_MOK_DESC then a dot, a number then ), a symbol then ), a number in parentheses,
    ' and a symbol in parentheses.
    regPattern3 = "^[ ]{0,100}(\d{1,})(의(\d{1,}))*\."
    regPattern4 = "^[ ]{0,100}([" & PatternDefined.INDEX_SYMBOL_MOK_DESC & "])(의(\d{1,}))*\."
    regPattern5 = "^[ ]{0,100}(\d{1,})(의(\d{1,}))*\)"
    regPattern6 = "^[ ]{0,100}([" & PatternDefined.INDEX_SYMBOL_MOK_DESC & "])(의(\d{1,}))*\)"
    regPattern7 = "^[ ]{0,100}\((\d{1,})(의(\d{1,}))*\)"
    regPattern8 = "^[ ]{0,100}\(([" & PatternDefined.INDEX_SYMBOL_MOK_DESC & "])(의(\d{1,}))*\)"

    ' ① The Part Of 편
    regExp = System.Text.RegularExpressions.Regex.Match(srcLine, regPattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
    If regExp.Success Then
      If regExp.Groups(3).Value = "편" Then
        Pyun = Val(regExp.Groups(2).Value)
        subNo = 0
        ' The plain number is stored only when there is no 의. With 의, just the branch field
        ' changes, so the base number from the earlier heading stays.
        If regExp.Groups(5).Value <> "" Then
          clearJomunArgc("편2")
          subNo = Val(regExp.Groups(5).Value)
          argJumonStruct.a_pyun2 = subNo
        Else
          clearJomunArgc("편1")
          argJumonStruct.a_pyun = Pyun
          subNo = 0
        End If
        argJumonStruct.n_jogubun = 1
        LineIdx = argJumonStruct
        ' The heading is the line up to the end of the match with spaces removed; the rest is
        ' trimmed.
        nPos = InStr(srcLine, regExp.Groups(0).Value)
        Dim strFind As String
        Dim strFind2 As String
        If subNo = 0 Then
          strFind = Trim(Mid(srcLine, 1, nPos + Len(regExp.Groups(0).Value) - 1))
          strFind2 = Trim(Mid(srcLine, nPos + Len(regExp.Groups(0).Value)))
        Else
          nPos = InStr(srcLine, regExp.Groups(0).Value)
          strFind = Trim(Mid(srcLine, 1, nPos + Len(regExp.Groups(0).Value) - 1))
          strFind2 = Trim(Mid(srcLine, nPos + Len(regExp.Groups(0).Value)))
        End If
        LineStd.a_word1 = strFind.Replace(" ", "")
        LineStd.b_word2 = strFind2
        LineStd.c_word3 = ""
        LineStd.d_word4 = 0
        getLawLineType = argJumonStruct.n_jogubun
        Exit Function
      ElseIf regExp.Groups(3).Value = "장" Then
        ' ② The Part Of 장
        Jang = Val(regExp.Groups(2).Value)
        subNo = 0
        ' Example: '제2장 총칙' clears 장 and everything below it but keeps a_pyun. It sets b_jang to 2
        ' and returns 2, with a_word1 '제2장' and b_word2 '총칙'. With '제2장의3' only b_jang2 is cleared
        ' and set to 3, and b_jang is kept.
        If regExp.Groups(5).Value <> "" Then
          clearJomunArgc("장2")
          subNo = Val(regExp.Groups(5).Value)
          argJumonStruct.b_jang2 = subNo
        Else
          clearJomunArgc("장1")
          argJumonStruct.b_jang = Jang
          subNo = 0
        End If
        argJumonStruct.n_jogubun = 2
        LineIdx = argJumonStruct
        nPos = InStr(srcLine, regExp.Groups(0).Value)
        Dim strFind As String
        Dim strFind2 As String
        If subNo = 0 Then
          strFind = Trim(Mid(srcLine, 1, nPos + Len(regExp.Groups(0).Value) - 1))
          strFind2 = Trim(Mid(srcLine, nPos + Len(regExp.Groups(0).Value)))
        Else
          nPos = InStr(srcLine, regExp.Groups(0).Value)
          strFind = Trim(Mid(srcLine, 1, nPos + Len(regExp.Groups(0).Value) - 1))
          strFind2 = Trim(Mid(srcLine, nPos + Len(regExp.Groups(0).Value)))
        End If
        LineStd.a_word1 = strFind.Replace(" ", "")
        LineStd.b_word2 = strFind2
        LineStd.c_word3 = ""
        LineStd.d_word4 = 0
        getLawLineType = argJumonStruct.n_jogubun
        Exit Function
      ElseIf regExp.Groups(3).Value = "절" Then
        ' ③ The Part Of 절
        Jul = Val(regExp.Groups(2).Value)
        subNo = 0
        If regExp.Groups(5).Value <> "" Then
          clearJomunArgc("절2")
          subNo = Val(regExp.Groups(5).Value)
          argJumonStruct.c_jul2 = subNo
        Else
          clearJomunArgc("절1")
          argJumonStruct.c_jul = Jul
          subNo = 0
        End If
        argJumonStruct.n_jogubun = 3
        LineIdx = argJumonStruct
        nPos = InStr(srcLine, "절")
        nPos = InStr(srcLine, regExp.Groups(0).Value)
        Dim strFind As String
        Dim strFind2 As String
        If subNo = 0 Then
          strFind = Trim(Mid(srcLine, 1, nPos + Len(regExp.Groups(0).Value) - 1))
          strFind2 = Trim(Mid(srcLine, nPos + Len(regExp.Groups(0).Value)))
        Else
          nPos = InStr(srcLine, regExp.Groups(0).Value)
          strFind = Trim(Mid(srcLine, 1, nPos + Len(regExp.Groups(0).Value) - 1))
          strFind2 = Trim(Mid(srcLine, nPos + Len(regExp.Groups(0).Value)))
        End If
        LineStd.a_word1 = strFind.Replace(" ", "")
        LineStd.b_word2 = strFind2
        LineStd.c_word3 = ""
        LineStd.d_word4 = 0
        getLawLineType = argJumonStruct.n_jogubun
        Exit Function
      ElseIf regExp.Groups(3).Value = "관" Then
        ' ④ The Part Of 관
        Kwan = Val(regExp.Groups(2).Value)
        subNo = 0
        If regExp.Groups(5).Value <> "" Then
          clearJomunArgc("관2")
          subNo = Val(regExp.Groups(5).Value)
          argJumonStruct.d_kwan2 = subNo
        Else
          clearJomunArgc("관1")
          argJumonStruct.d_kwan = Kwan
          subNo = 0
        End If
        argJumonStruct.n_jogubun = 4
        LineIdx = argJumonStruct
        nPos = InStr(srcLine, "관")
        nPos = InStr(srcLine, regExp.Groups(0).Value)
        Dim strFind As String
        Dim strFind2 As String
        If subNo = 0 Then
          strFind = Trim(Mid(srcLine, 1, nPos + Len(regExp.Groups(0).Value) - 1))
          strFind2 = Trim(Mid(srcLine, nPos + Len(regExp.Groups(0).Value)))
        Else
          nPos = InStr(srcLine, regExp.Groups(0).Value)
          strFind = Trim(Mid(srcLine, 1, nPos + Len(regExp.Groups(0).Value) - 1))
          strFind2 = Trim(Mid(srcLine, nPos + Len(regExp.Groups(0).Value)))
        End If
        LineStd.a_word1 = strFind.Replace(" ", "")
        LineStd.b_word2 = strFind2
        LineStd.c_word3 = ""
        LineStd.d_word4 = 0
        getLawLineType = argJumonStruct.n_jogubun
        Exit Function
      End If
      ' A match whose unit character is not one of the four handled above returns the current
      ' n_jogubun and leaves LineIdx and LineStd as they were.
      getLawLineType = argJumonStruct.n_jogubun
      Exit Function
    End If

    '### 조번호 ###
    ' ⑤ The Part Of 조
    regExp1 = System.Text.RegularExpressions.Regex.Match(srcLine, regPattern1, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
    If regExp1.Success Then
      Jul = Val(regExp1.Groups(2).Value)
      subNo = 0
      If regExp1.Groups(5).Value <> "" Then
        clearJomunArgc("조2")
        subNo = Val(regExp1.Groups(5).Value)
        argJumonStruct.e_jo2 = subNo
      Else
        clearJomunArgc("조1")
        argJumonStruct.e_jo = Jul
        subNo = 0
      End If
      ' An article opens with its first 항 implied, so f_hang and f_hang2 become 1.
      argJumonStruct.f_hang = 1
      argJumonStruct.f_hang2 = 1
      argJumonStruct.n_jogubun = 5
      LineIdx = argJumonStruct
      nPos = InStr(srcLine, regExp1.Groups(0).Value)
      Dim strFind As String
      Dim strFind2 As String
      If subNo = 0 Then
        strFind = Trim(Mid(srcLine, 1, nPos + Len(regExp1.Groups(0).Value) - 1))
        strFind2 = Mid(srcLine, nPos + Len(regExp1.Groups(0).Value))
      Else
        nPos = InStr(srcLine, regExp1.Groups(0).Value)
        strFind = Trim(Mid(srcLine, 1, nPos + Len(regExp1.Groups(0).Value) - 1))
        strFind2 = Mid(srcLine, nPos + Len(regExp1.Groups(0).Value))
      End If

      If InStr(strFind2, PatternDefined.INDEX_GIHO_LIST_HANG(0)) <> 0 Then
        LineStd.d_word4 = 1
      Else
        LineStd.d_word4 = 0
      End If

      ' A parenthesised title right after the article number is moved into the heading. In the
      ' Compare view, the four fixed other-law titles replace the rest with ' 생략'.
      If Mid(strFind2.Trim, 1, 1) = "(" Then
        nPos = InStr(strFind2, ")")
        If (nPos >= 0) Then
          strFind += Mid(strFind2, 1, nPos)
          If ViewType = LawViewType.Compare And (Mid(strFind2, 1, nPos) = "(다른 법률의 개정)" Or Mid(strFind2, 1, nPos) = "(다른 법률의 폐지)") Then
            strFind2 = " 생략"
          ElseIf ViewType = LawViewType.Compare And (Mid(strFind2, 1, nPos) = "(다른 법령의 개정)" Or Mid(strFind2, 1, nPos) = "(다른 법령의 폐지)") Then
            strFind2 = " 생략"
          Else
            strFind2 = Mid(strFind2, nPos + 1)
          End If
        End If
      End If

      ' A rest starting with 제 makes the line text rather than a heading: it becomes type 99 with
      ' m_mugiho 1, the whole line goes into a_word1, and the function returns 0. The counter
      ' keeps the new article number.
      If strFind2.Trim.StartsWith("제") Then
        LineStd.a_word1 = srcLine
        LineStd.b_word2 = ""
        LineStd.c_word3 = ""
        LineStd.d_word4 = 0
        argJumonStruct.m_mugiho = 1
        argJumonStruct.n_jogubun = 99
        LineIdx = argJumonStruct
        Return 0
      Else
        ' Xtrim removes the spaces just inside the title's parentheses.
        LineStd.a_word1 = Xtrim(strFind)
        LineStd.b_word2 = strFind2
        LineStd.c_word3 = ""
      End If
      ' An article line without a parenthesised title is also treated as text, unless the line is
      ' just the heading or the heading plus 삭제. Example: '제5조 이 법은' becomes type 99, while '제5조
      ' 삭제', which reads '제5조삭제' without spaces, stays type 5.
      If srcLine.Trim <> regExp1.Groups(0).Value.Trim And LineStd.a_word1.TrimStart.Remove(0, regExp1.Groups(0).Value.Trim.Length) = "" And srcLine.Replace(" ", "") <> regExp1.Groups(0).Value.Trim + "삭제" Then
        LineStd.a_word1 = srcLine
        LineStd.b_word2 = ""
        LineStd.c_word3 = ""
        LineStd.d_word4 = 0
        argJumonStruct.m_mugiho = 1
        argJumonStruct.n_jogubun = 99
        LineIdx = argJumonStruct
        Return 0
      End If

      getLawLineType = argJumonStruct.n_jogubun
      Exit Function
    End If

    ' ⑥ The Part Of 항
    regExp2 = System.Text.RegularExpressions.Regex.Match(srcLine, regPattern2, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
    If regExp2.Success Then
      ' convertEasyHangNo turns the symbol into its 1-based position in INDEX_GIHO_LIST_HANG, or a
      ' bracketed number into that number.
      Pyun = convertEasyHangNo(regExp2.Groups(2).Value)
      subNo = 0
      If regExp2.Groups(5).Value <> "" Then
        clearJomunArgc("항2")
        subNo = Val(regExp2.Groups(6).Value)
        argJumonStruct.f_hang2 = subNo
      Else
        clearJomunArgc("항1")
        argJumonStruct.f_hang = Pyun
        subNo = 0
      End If
      argJumonStruct.n_jogubun = 6
      LineIdx = argJumonStruct
      nPos = InStr(srcLine, regExp2.Groups(0).Value)
      Dim strFind As String
      Dim strFind2 As String
      If subNo = 0 Then
        strFind = Trim(Mid(srcLine, 1, nPos + Len(regExp2.Groups(0).Value) - 1))
        strFind2 = Trim(Mid(srcLine, nPos + Len(regExp2.Groups(0).Value)))
      Else
        nPos = InStr(srcLine, regExp2.Groups(0).Value)
        strFind = Trim(Mid(srcLine, 1, nPos + Len(regExp2.Groups(0).Value) - 1))
        strFind2 = Trim(Mid(srcLine, nPos + Len(regExp2.Groups(0).Value)))
      End If
      LineStd.a_word1 = strFind.Replace(" ", "")
      LineStd.b_word2 = strFind2
      LineStd.c_word3 = ""
      LineStd.d_word4 = 0
      getLawLineType = argJumonStruct.n_jogubun
      Exit Function
    End If

    '### 호번호 ###
    ' ⑦ The Part Of 호
    regExp3 = System.Text.RegularExpressions.Regex.Match(srcLine, regPattern3, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
    If regExp3.Success Then
      Pyun = Val(regExp3.Groups(1).Value)
      subNo = 0
      If regExp3.Groups(3).Value <> "" Then
        clearJomunArgc("호2")
        subNo = Val(regExp3.Groups(3).Value)
        argJumonStruct.g_ho2 = subNo
      Else
        clearJomunArgc("호1")
        argJumonStruct.g_ho = Pyun
        subNo = 0
      End If
      argJumonStruct.n_jogubun = 7
      LineIdx = argJumonStruct
      nPos = InStr(srcLine, regExp3.Groups(0).Value)
      Dim strFind As String
      Dim strFind2 As String
      If subNo = 0 Then
        strFind = Trim(Mid(srcLine, 1, nPos + Len(regExp3.Groups(0).Value) - 1))
        strFind2 = Trim(Mid(srcLine, nPos + Len(regExp3.Groups(0).Value)))
      Else
        nPos = InStr(srcLine, regExp3.Groups(0).Value)
        strFind = Trim(Mid(srcLine, 1, nPos + Len(regExp3.Groups(0).Value) - 1))
        strFind2 = Trim(Mid(srcLine, nPos + Len(regExp3.Groups(0).Value)))
      End If
      LineStd.a_word1 = strFind.Replace(" ", "")
      LineStd.b_word2 = strFind2
      LineStd.c_word3 = ""
      LineStd.d_word4 = 0
      getLawLineType = argJumonStruct.n_jogubun
      Exit Function
    End If

    ' ⑧ The Part Of 목
    regExp4 = System.Text.RegularExpressions.Regex.Match(srcLine, regPattern4, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
    If regExp4.Success Then
      ' For the symbol levels, subNo holds the symbol's position from convertMockNo and Pyun holds
      ' the number after 의. This is the reverse of the numeric levels.
      subNo = convertMockNo(regExp4.Groups(1).Value)
      Pyun = 0
      If regExp4.Groups(3).Value <> "" Then
        clearJomunArgc("목2")
        Pyun = Val(regExp4.Groups(3).Value)
        argJumonStruct.h_mok2 = Pyun
      Else
        clearJomunArgc("목1")
        argJumonStruct.h_mok = subNo
        Pyun = 0
      End If
      argJumonStruct.n_jogubun = 8
      LineIdx = argJumonStruct
      nPos = InStr(srcLine, regExp4.Groups(0).Value)
      Dim strFind As String
      Dim strFind2 As String
      If Pyun = 0 Then
        strFind = Trim(Mid(srcLine, 1, nPos + Len(regExp4.Groups(0).Value) - 1))
        strFind2 = Trim(Mid(srcLine, nPos + Len(regExp4.Groups(0).Value)))
      Else
        nPos = InStr(srcLine, regExp4.Groups(0).Value)
        strFind = Trim(Mid(srcLine, 1, nPos + Len(regExp4.Groups(0).Value) - 1))
        strFind2 = Trim(Mid(srcLine, nPos + Len(regExp4.Groups(0).Value)))
      End If
      LineStd.a_word1 = strFind.Replace(" ", "")
      LineStd.b_word2 = strFind2
      LineStd.c_word3 = ""
      LineStd.d_word4 = 0
      getLawLineType = argJumonStruct.n_jogubun
      Exit Function
    End If

    '### 세호번호 ###
    ' ⑨ The Part Of 세호번호
    regExp5 = System.Text.RegularExpressions.Regex.Match(srcLine, regPattern5, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
    If regExp5.Success Then
      Pyun = Val(regExp5.Groups(1).Value)
      subNo = 0
      If regExp5.Groups(3).Value <> "" Then
        clearJomunArgc("세호2")
        subNo = Val(regExp5.Groups(3).Value)
        argJumonStruct.i_seho2 = subNo
      Else
        clearJomunArgc("세호1")
        argJumonStruct.i_seho = Pyun
        subNo = 0
      End If
      argJumonStruct.n_jogubun = 9
      LineIdx = argJumonStruct
      nPos = InStr(srcLine, regExp5.Groups(0).Value)
      Dim strFind As String
      Dim strFind2 As String
      If subNo = 0 Then
        strFind = Trim(Mid(srcLine, 1, nPos + Len(regExp5.Groups(0).Value) - 1))
        strFind2 = Trim(Mid(srcLine, nPos + Len(regExp5.Groups(0).Value)))
      Else
        nPos = InStr(srcLine, regExp5.Groups(0).Value)
        strFind = Trim(Mid(srcLine, 1, nPos + Len(regExp5.Groups(0).Value) - 1))
        strFind2 = Trim(Mid(srcLine, nPos + Len(regExp5.Groups(0).Value)))
      End If
      LineStd.a_word1 = strFind.Replace(" ", "")
      LineStd.b_word2 = strFind2
      LineStd.c_word3 = ""
      LineStd.d_word4 = 0
      getLawLineType = argJumonStruct.n_jogubun
      Exit Function
    End If

    ' ⑩ The Part Of 세목
    regExp6 = System.Text.RegularExpressions.Regex.Match(srcLine, regPattern6, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
    If regExp6.Success Then
      subNo = convertMockNo(regExp6.Groups(1).Value)
      Pyun = 0
      If regExp6.Groups(3).Value <> "" Then
        clearJomunArgc("세목2")
        Pyun = Val(regExp6.Groups(3).Value)
        argJumonStruct.j_semok2 = Pyun
      Else
        clearJomunArgc("세목1")
        argJumonStruct.j_semok = subNo
        Pyun = 0
      End If
      argJumonStruct.n_jogubun = 10
      LineIdx = argJumonStruct
      nPos = InStr(srcLine, regExp6.Groups(0).Value)
      Dim strFind As String
      Dim strFind2 As String
      If Pyun = 0 Then
        strFind = Trim(Mid(srcLine, 1, nPos + Len(regExp6.Groups(0).Value) - 1))
        strFind2 = Trim(Mid(srcLine, nPos + Len(regExp6.Groups(0).Value)))
      Else
        nPos = InStr(srcLine, regExp6.Groups(0).Value)
        strFind = Trim(Mid(srcLine, 1, nPos + Len(regExp6.Groups(0).Value) - 1))
        strFind2 = Trim(Mid(srcLine, nPos + Len(regExp6.Groups(0).Value)))
      End If
      LineStd.a_word1 = strFind.Replace(" ", "")
      LineStd.b_word2 = strFind2
      LineStd.c_word3 = ""
      LineStd.d_word4 = 0
      getLawLineType = argJumonStruct.n_jogubun
      Exit Function
    End If

    '### 세세호번호 ###
    ' ⑪ The Part Of 세세호번호
    regExp7 = System.Text.RegularExpressions.Regex.Match(srcLine, regPattern7, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
    If regExp7.Success Then
      Pyun = Val(regExp7.Groups(1).Value)
      subNo = 0
      If regExp7.Groups(3).Value <> "" Then
        clearJomunArgc("세세호2")
        subNo = Val(regExp7.Groups(3).Value)
        argJumonStruct.k_seseho2 = subNo
      Else
        clearJomunArgc("세세호1")
        argJumonStruct.k_seseho = Pyun
        subNo = 0
      End If
      argJumonStruct.n_jogubun = 11
      LineIdx = argJumonStruct
      nPos = InStr(srcLine, regExp7.Groups(0).Value)
      Dim strFind As String
      Dim strFind2 As String
      If subNo = 0 Then
        strFind = Trim(Mid(srcLine, 1, nPos + Len(regExp7.Groups(0).Value) - 1))
        strFind2 = Trim(Mid(srcLine, nPos + Len(regExp7.Groups(0).Value)))
      Else
        nPos = InStr(srcLine, regExp7.Groups(0).Value)
        strFind = Trim(Mid(srcLine, 1, nPos + Len(regExp7.Groups(0).Value) - 1))
        strFind2 = Trim(Mid(srcLine, nPos + Len(regExp7.Groups(0).Value)))
      End If
      LineStd.a_word1 = strFind.Replace(" ", "")
      LineStd.b_word2 = strFind2
      LineStd.c_word3 = ""
      LineStd.d_word4 = 0
      getLawLineType = argJumonStruct.n_jogubun
      Exit Function
    End If

    ' ⑫ The Part Of 세세목
    regExp8 = System.Text.RegularExpressions.Regex.Match(srcLine, regPattern8, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
    If regExp8.Success Then
      subNo = convertMockNo(regExp8.Groups(1).Value)
      Pyun = 0
      If regExp8.Groups(3).Value <> "" Then
        clearJomunArgc("세세목2")
        Pyun = Val(regExp8.Groups(3).Value)
        argJumonStruct.l_sesemok2 = Pyun
      Else
        clearJomunArgc("세세목1")
        argJumonStruct.l_sesemok = subNo
        Pyun = 0
      End If
      argJumonStruct.n_jogubun = 12
      LineIdx = argJumonStruct
      nPos = InStr(srcLine, regExp8.Groups(0).Value)
      Dim strFind As String
      Dim strFind2 As String
      If Pyun = 0 Then
        strFind = Trim(Mid(srcLine, 1, nPos + Len(regExp8.Groups(0).Value) - 1))
        strFind2 = Trim(Mid(srcLine, nPos + Len(regExp8.Groups(0).Value)))
      Else
        nPos = InStr(srcLine, regExp8.Groups(0).Value)
        strFind = Trim(Mid(srcLine, 1, nPos + Len(regExp8.Groups(0).Value) - 1))
        strFind2 = Trim(Mid(srcLine, nPos + Len(regExp8.Groups(0).Value)))
      End If
      LineStd.a_word1 = strFind.Replace(" ", "")
      LineStd.b_word2 = strFind2
      LineStd.c_word3 = ""
      LineStd.d_word4 = 0
      getLawLineType = 12
      Exit Function
    End If

    ' An unmatched line seen while lawTitle is empty becomes the title: type 0, counter fully
    ' cleared, and m_mugiho 1 only in the copy. Every later unmatched line is text of type 99,
    ' with m_mugiho 1 left in the counter until the next heading clears it.
    If lawTitle = "" Then
      clearJomunArgc("편1")
      argJumonStruct.n_jogubun = 0
      LineStd.a_word1 = srcLine
      LineStd.b_word2 = ""
      LineStd.c_word3 = ""
      LineStd.d_word4 = 0
      argJumonStruct.m_mugiho = 1
      argJumonStruct.n_jogubun = 0
      LineIdx = argJumonStruct
      argJumonStruct.m_mugiho = 0
      lawTitle = srcLine
      Return 0
    Else
      LineStd.a_word1 = srcLine
      LineStd.b_word2 = ""
      LineStd.c_word3 = ""
      LineStd.d_word4 = 0
      argJumonStruct.m_mugiho = 1
      argJumonStruct.n_jogubun = 99
      LineIdx = argJumonStruct
      Return 0
    End If

  End Function

  ''' <summary>
  ''' Compacts non-blank lines to the front, left-trimmed, and shrinks the array by the number of
  ''' blank lines. Example: {'a', ' ', '  b'} becomes {'a', 'b'}. With no blank lines, the lines are
  ''' still left-trimmed and the size is kept.
  ''' </summary>
  Private Sub removeBlankLine(ByRef srcLines() As String)

    Dim lookFor As Integer
    Dim fillFor As Integer
    Dim ptr As Integer
    Dim blankLineCount As Integer

    ptr = 0
    blankLineCount = 0
    For lookFor = 0 To UBound(srcLines)
      If _
        srcLines(lookFor).Trim <> "" Then
        srcLines(ptr) = LTrim(srcLines(lookFor))
        ptr = ptr + 1
      Else
        blankLineCount = blankLineCount + 1
      End If
    Next

    If _
      blankLineCount = 0 Then
      Exit Sub
    End If

    ReDim Preserve srcLines(UBound(srcLines) - blankLineCount)
  End Sub

  ''' <summary>
  ''' Applies the same trimming in place without removing anything: blank lines become empty strings
  ''' and the array length stays the same.
  ''' </summary>
  Private Sub removeBlankLineCheck(ByRef srcLines() As String)

    Dim lookFor As Integer
    Dim fillFor As Integer
    Dim ptr As Integer
    Dim blankLineCount As Integer

    ptr = 0
    For lookFor = 0 To UBound(srcLines)
      If srcLines(lookFor).Trim <> "" Then
        srcLines(lookFor) = LTrim(srcLines(lookFor))
      Else
        srcLines(lookFor) = ""
      End If
    Next

  End Sub


  ''' <summary>
  ''' Clears the counter from the deepest level upward and stops after the field the argument names.
  ''' A name ending in 2 clears down to and including that level's branch field; a name ending in 1
  ''' also clears its base number. Example: '호1' zeroes every finer field, g_ho2 and g_ho, and keeps
  ''' 항 and everything above it. '편1' or any unlisted string clears all fields. m_mugiho is always
  ''' reset to 0, and n_jogubun is never touched.
  ''' </summary>
  Private Sub clearJomunArgc(ByVal argc As String)

    argJumonStruct.m_mugiho = 0
    argJumonStruct.l_sesemok2 = 0
    If (argc = "세세목2") Then Exit Sub
    argJumonStruct.l_sesemok = 0
    If (argc = "세세목1") Then Exit Sub
    argJumonStruct.k_seseho2 = 0
    If (argc = "세세호2") Then Exit Sub
    argJumonStruct.k_seseho = 0
    If (argc = "세세호1") Then Exit Sub
    argJumonStruct.j_semok2 = 0
    If (argc = "세목2") Then Exit Sub
    argJumonStruct.j_semok = 0
    If (argc = "세목1") Then Exit Sub
    argJumonStruct.i_seho2 = 0
    If (argc = "세호2") Then Exit Sub
    argJumonStruct.i_seho = 0
    If (argc = "세호1") Then Exit Sub
    argJumonStruct.h_mok2 = 0
    If (argc = "목2") Then Exit Sub
    argJumonStruct.h_mok = 0
    If (argc = "목1") Then Exit Sub
    argJumonStruct.g_ho2 = 0
    If (argc = "호2") Then Exit Sub
    argJumonStruct.g_ho = 0
    If (argc = "호1") Then Exit Sub
    argJumonStruct.f_hang2 = 0
    If (argc = "항2") Then Exit Sub
    argJumonStruct.f_hang = 0
    If (argc = "항1") Then Exit Sub
    argJumonStruct.e_jo2 = 0
    If (argc = "조2") Then Exit Sub
    argJumonStruct.e_jo = 0
    If (argc = "조1") Then Exit Sub
    argJumonStruct.d_kwan2 = 0
    If (argc = "관2") Then Exit Sub
    argJumonStruct.d_kwan = 0
    If (argc = "관1") Then Exit Sub
    argJumonStruct.c_jul2 = 0
    If (argc = "절2") Then Exit Sub
    argJumonStruct.c_jul = 0
    If (argc = "절1") Then Exit Sub
    argJumonStruct.b_jang2 = 0
    If (argc = "장2") Then Exit Sub
    argJumonStruct.b_jang = 0
    If (argc = "장1") Then Exit Sub
    argJumonStruct.a_pyun2 = 0
    If (argc = "편2") Then Exit Sub
    argJumonStruct.a_pyun = 0

  End Sub

  ''' <summary>
  ''' Returns the 1-based position of giho in INDEX_GIHO_LIST_HANG. Failing that, it strips &lt; and
  ''' &gt; and returns the number, or 0 if what is left is not numeric. Example: '&lt;12&gt;' gives
  ''' 12 unless it is itself in the list. The function is declared without a return type, so its
  ''' result is an Object.
  ''' </summary>
  Public Shared Function convertEasyHangNo(ByVal giho As String)

    Dim lookFor As Integer

    For lookFor = 0 To PatternDefined.INDEX_GIHO_LIST_HANG.Length - 1
      If giho = PatternDefined.INDEX_GIHO_LIST_HANG(lookFor) Then
        Return lookFor + 1
      End If
    Next lookFor
    giho = Replace(giho, "<", "")
    giho = Replace(giho, ">", "")
    If IsNumeric(giho) Then
      convertEasyHangNo = UtilString.toInt(giho)
    Else
      convertEasyHangNo = 0
    End If
    Return convertEasyHangNo
  End Function

  ''' <summary>
  ''' Drops any dots and returns the 1-based position of the text in INDEX_GIHO_LIST_MOK, or -1 when
  ''' it is not there.
  ''' </summary>
  Public Shared Function convertMockNo(ByVal strText As String) As Integer
    Dim lookFor As Integer
    strText = Replace(strText, ".", "")
    For lookFor = 0 To PatternDefined.INDEX_GIHO_LIST_MOK.Length - 1
      If strText = PatternDefined.INDEX_GIHO_LIST_MOK(lookFor) Then
        Return lookFor + 1
      End If
    Next lookFor
    Return -1
  End Function

  ''' <summary>
  ''' Runs a case-insensitive match. When nMode is True it returns group iSubMatch + 1, so 0 asks
  ''' for the first parenthesised group; when False it returns the whole match. No match gives an
  ''' empty string.
  ''' </summary>
  Private Function RegExpReturnSubMatch(ByVal pattern As String, ByVal value As String, ByVal iSubMatch As Integer, Optional ByVal nMode As Boolean = True) As String

    Dim regExp As System.Text.RegularExpressions.Match

    regExp = System.Text.RegularExpressions.Regex.Match(value, pattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase)

    If regExp.Success Then
      Dim strTemp As String
      strTemp = regExp.Value
      If nMode = True Then
        Return regExp.Groups(iSubMatch + 1).Value
      Else
        Return strTemp
      End If
    Else
      Return ""
    End If

  End Function

  ''' <summary>
  ''' Returns the text unchanged unless it has both ( and ). Otherwise it trims spaces just inside
  ''' the first ( and before the first ) that follows, and drops anything after that ). Example:
  ''' '제1조( 목적 )' becomes '제1조(목적)'.
  ''' </summary>
  Private Function Xtrim(ByVal srcStr As String) As String
    If InStr(srcStr, "(") = 0 Or InStr(srcStr, ")") = 0 Then Return srcStr
    Dim lookFor As String()
    lookFor = Split(srcStr, "(")
    srcStr = lookFor(0) & "(" & Trim(lookFor(1))
    lookFor = Split(srcStr, ")")
    srcStr = RTrim(lookFor(0)) & ")"
    Return srcStr
  End Function

  ''' <summary>
  ''' Tracks the current article and sub-level headings across successive sentences in the gTemp
  ''' fields. An article heading with a parenthesised title resets the deeper fields and is stored
  ''' up to the first ), with parentheses turned into underscores. Then at most one of the 항, 호 or 목
  ''' fields is updated, and a change there empties the deeper fields. Example: '제3조(정의) 이 법에서'
  ''' stores '제3조_정의_'.
  ''' </summary>
  Public Sub TraceSentence(ByRef sentenceStr As String)

    Dim tmpRegExpStr As String
    ' Empty input leaves every tracked field as it is.
    If sentenceStr = "" Then Exit Sub

    tmpRegExpStr = RegExpReturnFirstOne("(^[제|第]\d{1,}[조|條][의|ノ]*(\d{1,})*[ ]*([\(][^\(\)]+[\)]))", sentenceStr)
    If tmpRegExpStr <> "" And Not tmpRegExpStr = gTempJoStr Then
      gTempHaStr = ""
      gTempHoStr = ""
      gTempMoStr = ""
      gTempSeStr = ""
      Dim closePos
      closePos = InStr(1, sentenceStr, ")")
      If closePos > 0 Then
        tmpRegExpStr = Mid(sentenceStr, 1, closePos)
      End If
      tmpRegExpStr = Replace(tmpRegExpStr, "(", "_")
      tmpRegExpStr = Replace(tmpRegExpStr, ")", "_")
      gTempJoStr = UtilString.NTrim(tmpRegExpStr, False).Trim
    End If

    tmpRegExpStr = RegExpReturnSubMatch(gHaPattern, sentenceStr, 0, True)
    If tmpRegExpStr <> "" And Not tmpRegExpStr = gTempHaStr Then
      gTempHoStr = ""
      gTempMoStr = ""
      gTempSeStr = ""
      gTempHaStr = UtilString.NTrim(tmpRegExpStr, False).Trim
      Exit Sub
    End If

    tmpRegExpStr = RegExpReturnFirstOne(gHoPattern, sentenceStr)
    If tmpRegExpStr <> "" And Not tmpRegExpStr = gTempHoStr Then
      gTempMoStr = ""
      gTempSeStr = ""
      ' Dots become underscores in the stored 호 and 목 strings, just as parentheses do for the
      ' article.
      tmpRegExpStr = Replace(tmpRegExpStr, ".", "_")
      gTempHoStr = UtilString.NTrim(tmpRegExpStr, False).Trim
      Exit Sub
    End If

    tmpRegExpStr = RegExpReturnFirstOne(gMoPattern, sentenceStr)
    If tmpRegExpStr <> "" And Not tmpRegExpStr = gTempMoStr Then
      gTempSeStr = ""
      tmpRegExpStr = Replace(tmpRegExpStr, ".", "_")
      gTempMoStr = UtilString.NTrim(tmpRegExpStr, False).Trim
      Exit Sub
    End If

    Exit Sub
  End Sub

  ''' <summary>
  ''' Returns the whole first case-insensitive match, or an empty string if there is none.
  ''' </summary>
  Private Function RegExpReturnFirstOne(ByVal pattern As String, ByVal value As String) As String

    Dim regExp As System.Text.RegularExpressions.Match

    ' Comparing a String to Nothing with = is also true for an empty string, so both cases return
    ' early.
    If value = Nothing Then Return ""

    regExp = System.Text.RegularExpressions.Regex.Match(value, pattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase)

    If regExp.Success Then
      Dim strTemp As String
      strTemp = regExp.Groups(0).Value            ' 첫번째 찾아진 문자열 값
      Return strTemp
    Else
      Return ""
    End If


  End Function

  ''' <summary>
  ''' Returns the top entry and removes it. On an empty stack it returns a default entry and leaves
  ''' the count unchanged.
  ''' </summary>
  Private Function GUBUN_stack_pop() As T_GUBUN_INFO

    Dim dumy As T_GUBUN_INFO
    dumy = Nothing
    If GUBUN_stackCount <= 0 Then
      Return dumy
    Else
      GUBUN_stack_pop = GUBUN_stack(GUBUN_stackCount)
      GUBUN_stackCount = GUBUN_stackCount - 1
    End If
    Return GUBUN_stack_pop
  End Function

  ''' <summary>
  ''' Tries start positions from Len - 1 down to 1 and returns the first 1-based hit, which is the
  ''' last occurrence in the string, or -1 when there is none. Example: ('a.b.c', '.') tries InStr
  ''' from position 4 and returns 4. Strings of length 0 or 1 run no iterations and give -1.
  ''' </summary>
  Public Function InStrReverse(ByVal sstr As String, ByVal fstr As String) As Integer
    Dim lookFor, foundPos, tmpPos As Integer
    tmpPos = -1
    For lookFor = Len(sstr) - 1 To 1 Step -1
      foundPos = InStr(lookFor, sstr, fstr)
      If foundPos > 0 Then
        tmpPos = foundPos
        Exit For
      End If
    Next
    Return tmpPos
  End Function

  ''' <summary>
  ''' Increments the count before storing, so the first entry lands in slot 1 and GUBUN_stack_pop
  ''' reads the same slot back.
  ''' </summary>
  Private Sub GUBUN_stack_push _
  (list As Integer, ByVal para As Integer, ByVal pos As Integer, ByVal Data As String, Optional ByVal revd As String = "")

    GUBUN_stackCount = GUBUN_stackCount + 1
    Dim objInfo As T_GUBUN_INFO
    With objInfo
      .list = list
      .para = para
      .pos = pos
      .Data = Data
      .Reserved = revd
    End With
    GUBUN_stack(GUBUN_stackCount) = objInfo
  End Sub

  ''' <summary>
  ''' Writes a centred style 6 heading for an addendum name. For a name beginning 부칙&lt; or 부칙( once
  ''' spaces are removed, 부칙 is bolded and True is returned. For the AD title constant, the title is
  ''' bolded and False is returned. Any other name, including Nothing, writes nothing and returns
  ''' True. After writing, a line break is added, the font is reset to SHINMYUNGJO and the alignment
  ''' is set to justified.
  ''' </summary>
  Private Function InsertAd(ByVal JomunName As jomunNameStructure) As Boolean
    Dim tmpName As String = ""
    InsertAd = True
    If JomunName.a_word1 Is Nothing Then
    ElseIf JomunName.a_word1.Trim.Equals(ContentsDefined.DOCUMENT_COMMAND_AD_TITLE) Then
      tmpName = JomunName.a_word1.Trim
    Else
      tmpName = JomunName.a_word1.Trim.Replace(" ", "")
    End If

    If tmpName.StartsWith("부칙<") Or tmpName.StartsWith("부칙(") Then
      LeHwpEditor.UtilHwp.ApplyStyle(6, False)
      LeHwpEditor.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Center, "")
      LeHwpEditor.UtilHwp.InsertString(JomunName.a_word1.Trim)
      LeHwpEditor.UtilHwp.MoveParaBegin()
      LeHwpEditor.UtilHwp.findText("부칙", UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
      LeHwpEditor.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True, False, False, "")
      LeHwpEditor.UtilHwp.MoveParaEnd()
      LeHwpEditor.UtilHwp.InsertString(vbCrLf)
      LeHwpEditor.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2, False, False, False, "")
      LeHwpEditor.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Both, "")
      LeHwpEditor.UtilHwp.MovePos(MOVE_POS_E.moveStartOfLine, 0, 0)
    ElseIf tmpName.Trim.Equals(ContentsDefined.DOCUMENT_COMMAND_AD_TITLE) Then
      InsertAd = False
      LeHwpEditor.UtilHwp.ApplyStyle(6, False)
      LeHwpEditor.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Center, "")
      LeHwpEditor.UtilHwp.InsertString(JomunName.a_word1.Trim)
      LeHwpEditor.UtilHwp.MoveParaBegin()
      LeHwpEditor.UtilHwp.findText(ContentsDefined.DOCUMENT_COMMAND_AD_TITLE, UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
      LeHwpEditor.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True, False, False, "")
      LeHwpEditor.UtilHwp.MoveParaEnd()
      LeHwpEditor.UtilHwp.InsertString(vbCrLf)
      LeHwpEditor.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 2, False, False, False, "")
      LeHwpEditor.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Both, "")
      LeHwpEditor.UtilHwp.MovePos(MOVE_POS_E.moveStartOfLine, 0, 0)
    End If
    Return InsertAd
  End Function

  ''' <summary>
  ''' Adds the addendum in hwpContent to the document in sData and returns the new document data.
  ''' AdhwpData is first restyled paragraph by paragraph in its own editor. The document is then
  ''' parsed into LawAD entries, and for each AD entry InsertNewAd places the text and its heading
  ''' is bolded. When SetADWrite is True, the styled AdhwpData is inserted as well. Objects are
  ''' treated as characters during the edit, and this is undone before the data is read out.
  ''' </summary>
  Public Shared Function LawInsertAd(ByVal sData As String, ByVal hwpContent As String, ByVal AdhwpData As String, ByVal TabeobRev As String, ByVal SetADWrite As Boolean) As String

    Dim CurLcount As Integer
    Dim CurPcount As Integer
    Dim CurLastpos As Integer
    Dim EndPcount As Integer

    Dim AHwpC As New LEHwpEdit
    AHwpC.UtilHwp.SetData(sData, False)
    AHwpC.UtilHwp.SetCtrlObjectTreatAsCharAll(True, False, False)
    Dim Lcount As Integer = -1
    Dim AdList As List(Of LawAD)

    Dim Lawcore As New RevCoreData()

    AdList = New List(Of LawAD)
    Try

      Dim CmpDocHwp As New LEHwpEdit
      Try
        Try
          ' If the addendum data cannot be loaded as editor data, it is inserted as plain text
          ' instead.
          CmpDocHwp.UtilHwp.SetData(AdhwpData, False)
        Catch ex As Exception
          CmpDocHwp.UtilHwp.InsertText(AdhwpData)
        End Try
        CmpDocHwp.UtilHwp.MovePos(MOVE_POS_E.moveBottomOfFile)
        CmpDocHwp.UtilHwp.GetPos(CurLcount, EndPcount, CurLastpos)
        CmpDocHwp.UtilHwp.MovePos(MOVE_POS_E.moveTopOfFile)
        Dim tmptext = ""
        Dim AdRev As New RevCommandParser

        Lcount = -1

        ' Styles each paragraph of the addendum by its command type: index lines get styles 22 to
        ' 29 by their first index level, and other lines get style 2. The loop stops on reaching
        ' the last paragraph or when the paragraph number stops changing.
        While True

          CmpDocHwp.UtilHwp.GetTextPara(tmptext)
          Dim telType As RevCommandDescType = AdRev.getCommandType(tmptext, Nothing)

          If telType = RevCommandDescType.Index Then
            Dim imsiIstruct As LawPartType = IndexParser.getIndexFirstType(tmptext.Trim)
            If imsiIstruct <= LawPartType.JO Then
              CmpDocHwp.UtilHwp.ApplyStyle(22, False)
            ElseIf imsiIstruct = LawPartType.HA Then
              CmpDocHwp.UtilHwp.ApplyStyle(23, False)
            ElseIf imsiIstruct = LawPartType.HO Then
              CmpDocHwp.UtilHwp.ApplyStyle(24, False)
            ElseIf imsiIstruct = LawPartType.MO Then
              CmpDocHwp.UtilHwp.ApplyStyle(25, False)
            ElseIf imsiIstruct = LawPartType.SubItem Then
              CmpDocHwp.UtilHwp.ApplyStyle(26, False)
            ElseIf imsiIstruct = LawPartType.SubItem2 Then
              CmpDocHwp.UtilHwp.ApplyStyle(27, False)
            ElseIf imsiIstruct = LawPartType.SubItem3 Then
              CmpDocHwp.UtilHwp.ApplyStyle(28, False)
            ElseIf imsiIstruct = LawPartType.SubItem4 Then
              CmpDocHwp.UtilHwp.ApplyStyle(29, False)
            End If
          Else
            CmpDocHwp.UtilHwp.ApplyStyle(2, False)
          End If
          CmpDocHwp.UtilHwp.MoveNextPara()

          CmpDocHwp.UtilHwp.GetPos(CurLcount, CurPcount, CurLastpos)
          If CurPcount = EndPcount Or Lcount = CurPcount Then
            Exit While
          Else
            Lcount = CurPcount
          End If

        End While
        AdhwpData = CmpDocHwp.UtilHwp.GetData(False)

      Catch ex As Exception
        ' A failure while styling is only logged. AdhwpData is replaced only after a complete
        ' pass, so on failure it keeps the caller's data.
        UtilLog.DateLog(ex)
      Finally
        CmpDocHwp.Dispose()
      End Try

      ' Parses the target document as revision-command text in the Compare view into AdList; only
      ' entries of type AD are edited below.
      Lawcore.getDocumentParser(LawWorkDetType.RevisionCommand, LawViewType.Compare, True).toObject(AHwpC.UtilHwp.GetData(False), AdList)

      For Each LawAdItem As LawAD In AdList
        If LawAdItem.LawRevPartType = LawRevPartType.AD Then
          InsertNewAd(AHwpC, LawAdItem.RevLawPartList, hwpContent.Trim, TabeobRev)
          AHwpC.UtilHwp.DeleteLine()
          AHwpC.UtilHwp.DeleteCrLf(0, True)
          Dim adTitle As String
          ' The heading to bold is hwpContent up to and including its last ')'. Example: '제1조(시행일)
          ' 이 법은' gives '제1조(시행일)'; without any ')' the result is empty.
          adTitle = hwpContent.Remove(hwpContent.LastIndexOf(")") + 1, hwpContent.Length - (hwpContent.LastIndexOf(")") + 1))
          AHwpC.UtilHwp.MoveParaBegin()
          AHwpC.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_HYGODIC, 1, True, False, False, adTitle.Trim)
          ' The styled addendum data is inserted at the cursor, and one character at the
          ' remembered position is deleted. A line break is then removed after '관계)' if the text
          ' has it, or otherwise at the paragraph before the end.
          If SetADWrite = True Then
            AHwpC.UtilHwp.Cancel()
            AHwpC.UtilHwp.GetPos(CurLcount, CurPcount, CurLastpos)
            AHwpC.UtilHwp.InsertData(AdhwpData)
            AHwpC.UtilHwp.SetPos(CurLcount, CurPcount, CurLastpos)
            AHwpC.UtilHwp.SelectBlock(CurPcount, CurLastpos, CurPcount, CurLastpos + 1)
            AHwpC.UtilHwp.Delete()

            If AHwpC.UtilHwp.GetText(False).Contains("관계)") Then
              AHwpC.UtilHwp.findText("관계)", UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
              AHwpC.UtilHwp.DeleteCrLf(False)
            Else
              AHwpC.UtilHwp.MoveToEnd()
              AHwpC.UtilHwp.MovePrevPara()
              AHwpC.UtilHwp.DeleteCrLf(0, True)
            End If

          End If
        End If
      Next
      AHwpC.UtilHwp.SetCtrlObjectTreatAsCharAll(False, False, False)
      Return AHwpC.UtilHwp.GetData(False)

    Catch ex As Threading.ThreadInterruptedException
    Catch ex As Threading.ThreadAbortException
    Catch ex As Exception
      Throw ex
    Finally
      AHwpC.Dispose()
    End Try
    ' Reached only after a thread interruption or abort, which yields an empty string.
    Return ""
  End Function

  ''' <summary>
  ''' Places the addendum article in hwpContent among the parsed parts in lawPartList and renumbers
  ''' the articles that follow. The AdType of the new text decides where it goes. Its first
  ''' same-type item is replaced unless SetAdTypeInsertYN allows insertion at the cursor. When
  ''' nothing is placed inside the list, the text is appended as a new numbered article at the end.
  ''' </summary>
  Public Shared Sub InsertNewAd(ByRef hwpCtrl As LEHwpEdit, ByVal lawPartList As List(Of LawPart), ByVal hwpContent As String, Optional ByVal TabeobRev As String = "")
    Dim nMaxADNo As Integer
    Dim nMaxADText As String
    Dim nFirstAl As LawCommonCd.AdType
    Dim findText As String = ""
    Dim nLastPos As Long

    Dim LawPart As LawPart = IndexParser.PARSE_ITEM_CONT(hwpContent)
    nFirstAl = LawPart.m_law_util.GetAdType
    Dim CursorInsertYN As Boolean = SetAdTypeInsertYN(nFirstAl)
    Dim tmpIndexSmBlom As String = LawPart.m_indx_symb


    ' For TabeobRev, the item's content text is used in place of its index symbol.
    If nFirstAl = LawCommonCd.AdType.TabeobRev Then
      tmpIndexSmBlom = LawPart.m_ctxt_cont
    End If

    Dim FindSmbIndex As Boolean = False
    Dim tmpADNum As Integer = 0
    Dim tmpADText As String = ""

    ' For ExeDt, only the first sentence is kept. Example: with symbol S, 'S(A) B.' splits into
    ' 'S(A) B' and '', becomes '(A) B' plus '.' plus '' plus '.', which is '(A) B..', and is then
    ' reduced to '(A) B.'.
    If nFirstAl = LawCommonCd.AdType.ExeDt Then
      Dim strArrText() As String = hwpContent.Split(".")
      If tmpIndexSmBlom = Nothing Then
        tmpADText = hwpContent
      Else
        If strArrText.Length > 1 Then
          strArrText(0) = strArrText(0).Replace(tmpIndexSmBlom, "")
          tmpADText = strArrText(0) & "." & strArrText(1) & "."
          tmpADText = tmpADText.Replace("..", ".")
        Else
          tmpADText = hwpContent.Replace(tmpIndexSmBlom, "")
        End If
      End If
    ElseIf Not tmpIndexSmBlom Is Nothing Then
      tmpADText = hwpContent.Replace(tmpIndexSmBlom, "")
    End If
    Dim tmpAdText_Index As String = ""

    ' JO items update the current symbol, the content and the article number. The number is
    ' m_item_mno, plus 1 once the new text has been placed.
    For Each AdItem In lawPartList
      Dim nAlType As LawCommonCd.AdType = AdItem.m_law_util.GetAdType()

      If AdItem.m_indx_type = LawPartType.JO Then
        tmpIndexSmBlom = AdItem.m_indx_symb
        tmpAdText_Index = AdItem.m_ctxt_cont

        If FindSmbIndex = True Then
          nMaxADNo = AdItem.m_item_mno + 1
        Else
          nMaxADNo = AdItem.m_item_mno
        End If
      End If

      ' The first item of the same addendum type is replaced when that type is not inserted at the
      ' cursor. Its text and all its children are deleted, and the new text is written line by
      ' line, with each non-empty CRLF-separated piece followed by a CRLF. The loop ends there.
      If nAlType = nFirstAl Then
        If CursorInsertYN = False Then
          hwpCtrl.UtilHwp.SetPos(AdItem.m_pos_list, AdItem.m_pos_para, AdItem.m_pos_posi)

          DeleteAllhwpCtrl(hwpCtrl, AdItem)

          Dim nInsertText As String = tmpADText
          If nAlType = LawCommonCd.AdType.TabeobRev Then
            nInsertText = tmpAdText_Index & nInsertText
          Else
            nInsertText = tmpIndexSmBlom & nInsertText
          End If

          Dim meowry As String() = nInsertText.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
          For Each kun In meowry
            hwpCtrl.UtilHwp.InsertText(kun)
            hwpCtrl.UtilHwp.InsertText(vbCrLf)
          Next
          FindSmbIndex = True
          Exit For
        End If
      End If

      ' Items of a later type, by enum value, are renumbered. After an insertion, the heading
      ' found from the paragraph after the item gets '제N조'. Before one, the new text is placed as
      ' a paragraph ahead of the item, and the item's heading then gets the next number.
      If nAlType > nFirstAl Then
        If FindSmbIndex = True Then
          hwpCtrl.UtilHwp.SetPos(AdItem.m_pos_list, AdItem.m_pos_para + 1, AdItem.m_pos_posi)

          hwpCtrl.UtilHwp.findText(tmpIndexSmBlom, UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
          Dim tmpInsertText As String = "제" & nMaxADNo & "조"
          hwpCtrl.UtilHwp.InsertText(tmpInsertText)
        Else
          hwpCtrl.UtilHwp.SetPos(AdItem.m_pos_list, AdItem.m_pos_para, AdItem.m_pos_posi)

          hwpCtrl.UtilHwp.MovePrevPara()
          hwpCtrl.UtilHwp.MoveParaEnd()
          hwpCtrl.UtilHwp.InsertEnter(True)
          Dim tmpInsertText As String = tmpIndexSmBlom & tmpADText
          hwpCtrl.UtilHwp.InsertText(tmpInsertText)
          FindSmbIndex = True

          hwpCtrl.UtilHwp.MoveNextPara()
          hwpCtrl.UtilHwp.MoveParaBegin()
          hwpCtrl.UtilHwp.findText(tmpIndexSmBlom, UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")
          nMaxADNo += 1
          Dim tmpInsertText2 As String = "제" & nMaxADNo & "조"
          hwpCtrl.UtilHwp.InsertText(tmpInsertText2)
        End If
      End If
    Next
    ' When nothing was placed, the text is appended at the end as article nMaxADNo + 1. + binds
    ' tighter than &, so with nMaxADNo 3 the name is '제4조', and with no JO item it is '제1조'. A
    ' TabeobRev item with no text gets an '(다른 … 의 개정)' title built from TabeobRev, followed by
    ' hwpContent.
    If FindSmbIndex = False Then
      Dim ADName As String = "제" & nMaxADNo + 1 & "조"
      Dim tmpInsertText As String = ""

      If tmpADText = "" And nFirstAl = LawCommonCd.AdType.TabeobRev Then
        tmpInsertText = String.Format("{0}(다른 {1}의 개정) {2}", ADName, TabeobRev, hwpContent)
      Else
        tmpInsertText = ADName & tmpADText

      End If

      hwpCtrl.UtilHwp.MoveToEnd()
      hwpCtrl.UtilHwp.GetPos(0, 0, nLastPos)
      ' A new paragraph is opened only when the last paragraph already holds text.
      If nLastPos > 0 Then
        hwpCtrl.UtilHwp.InsertEnter(True)
      End If
      hwpCtrl.UtilHwp.InsertText(tmpInsertText)
      hwpCtrl.UtilHwp.MoveCurrentCaret()
      hwpCtrl.UtilHwp.InsertEnter(True)
    End If

  End Sub

  ''' <summary>
  ''' Returns True for ExamCase, SpecialCase and Interim, and False for the other listed types and
  ''' for any other value.
  ''' </summary>
  Public Shared Function SetAdTypeInsertYN(inAdType As LawCommonCd.AdType) As Boolean
    SetAdTypeInsertYN = False
    Select Case inAdType
      Case LawCommonCd.AdType.ExeDt
        SetAdTypeInsertYN = False
      Case LawCommonCd.AdType.ExamCase
        SetAdTypeInsertYN = True
      Case LawCommonCd.AdType.SpecialCase
        SetAdTypeInsertYN = True
      Case LawCommonCd.AdType.Interim
        SetAdTypeInsertYN = True
      Case LawCommonCd.AdType.ExpiryDate
        SetAdTypeInsertYN = False
      Case LawCommonCd.AdType.TabeobRev
        SetAdTypeInsertYN = False
      Case LawCommonCd.AdType.TabeobDel
        SetAdTypeInsertYN = False
      Case LawCommonCd.AdType.TabeobRelation
        SetAdTypeInsertYN = False
    End Select
  End Function

  ''' <summary>
  ''' Selects from the item's start to the end of the paragraph that GetEndPos reports for its last
  ''' descendant, then deletes the selection; the cursor moves as a side effect.
  ''' </summary>
  Private Shared Sub DeleteAllhwpCtrl(ByVal hwpCtrl As LEHwpEdit, ByVal lawPartItem As LawPart)

    Dim eList As Integer
    Dim ePara As Integer
    Dim ePos As Integer
    Dim sList As Integer = lawPartItem.m_pos_list
    Dim sPara As Integer = lawPartItem.m_pos_para
    Dim sPos As Integer = lawPartItem.m_pos_posi

    GetEndPos(hwpCtrl, lawPartItem, eList, ePara, ePos)
    hwpCtrl.UtilHwp.SelectText(sPara, sPos, ePara, ePos)
    hwpCtrl.UtilHwp.Delete()
  End Sub

  ''' <summary>
  ''' A part with no children, or an empty child list, ends at the end of its own paragraph.
  ''' Otherwise the children are visited in order, so the values left in eList, ePara and ePos come
  ''' from the last leaf. The cursor is moved on each visit.
  ''' </summary>
  Private Shared Sub GetEndPos(ByVal hwpCtrl As LEHwpEdit, ByVal inLawPart As LawPart, ByRef eList As Integer, ByRef ePara As Integer, ByRef ePos As Integer)

    If inLawPart.m_child_list Is Nothing Then
      hwpCtrl.UtilHwp.SetPos(inLawPart.m_pos_list, inLawPart.m_pos_para, inLawPart.m_pos_posi)
      hwpCtrl.UtilHwp.MoveParaEnd()
      hwpCtrl.UtilHwp.GetPos(eList, ePara, ePos)
    ElseIf inLawPart.m_child_list.Count > 0 Then
      For Each cItem In inLawPart.m_child_list
        GetEndPos(hwpCtrl, cItem, eList, ePara, ePos)
      Next
    Else
      hwpCtrl.UtilHwp.SetPos(inLawPart.m_pos_list, inLawPart.m_pos_para, inLawPart.m_pos_posi)
      hwpCtrl.UtilHwp.MoveParaEnd()
      hwpCtrl.UtilHwp.GetPos(eList, ePara, ePos)
    End If

  End Sub

  '2013.6.18 부칙 스타일링 중에서 의개정문에 조 추가
  Public Shared Function InsertPrevAD(ByVal sData As String, ByVal sAdd As String, ByVal WorkDetType As LawWorkDetType) As String

    ' Adds sAdd to the document data. For an addendum type, the whole document is replaced by
    ' sAdd. For a revision command, LawUtil.ADMoveHwp positions the cursor, a new paragraph is
    ' opened and sAdd goes into the paragraph before it. Other types leave the data unchanged. The
    ' result goes through LawUtil.LawAdStyle, which also happens with an empty string after a
    ' thread interruption or abort.
    Dim eHwpEditor As New LEHwpEdit
    Dim rtnData As String = ""

    Try
      If sData <> "" Then
        eHwpEditor.UtilHwp.SetData(sData, False)
      End If
      If WorkDetType = LawWorkDetType.AdType Then            ' 지난호 법규 문서상세 유형 : 부칙
        eHwpEditor.UtilHwp.SelectAll()
        eHwpEditor.UtilHwp.Delete()
        eHwpEditor.UtilHwp.InsertText(sAdd)
      ElseIf WorkDetType = LawWorkDetType.RevisionCommand Then           ' 개정문 법규 문서상세 유형 : 개정문
        LawUtil.ADMoveHwp(eHwpEditor)
        eHwpEditor.UtilHwp.InsertText(vbCrLf)
        eHwpEditor.UtilHwp.MovePrevPara()
        eHwpEditor.UtilHwp.InsertText(sAdd)
      End If
      rtnData = eHwpEditor.UtilHwp.GetData(False)

    Catch ex As Threading.ThreadInterruptedException
    Catch ex As Threading.ThreadAbortException
    Catch ex As Exception
      Throw ex
    Finally
      eHwpEditor.Dispose()
    End Try

    Return LawUtil.LawAdStyle(rtnData, WorkDetType, "", False)

  End Function


#Region "개정문 스타일링"
  ''' <summary>
  ''' Starting at the current cursor, gives style 9 to every paragraph that has style "1" and
  ''' contains '(종전의 '. The loop ends when the paragraph number read after moving to the paragraph
  ''' end equals the one from the previous pass; ePara starts at 0 and paraID at -1, so the first
  ''' pass always runs.
  ''' </summary>
  Public Shared Sub StyleRevCont(ByRef HwpCtrl As LEHwpEdit)

    Dim eList As Long
    Dim ePara As Long
    Dim ePos As Long
    Dim sList As Long
    Dim sPara As Long
    Dim sPos As Long
    Dim tmpText As String = ""

    Dim paraID As Long = -1

    While ePara <> paraID
      HwpCtrl.UtilHwp.GetTextPara(tmpText)
      Dim styleval As String

      styleval = HwpCtrl.UtilHwp.GetStyleHwpCtrl()
      If styleval.Equals("1") AndAlso tmpText.Contains("(종전의 ") Then
        HwpCtrl.UtilHwp.ApplyStyle(9, False)
      End If
      HwpCtrl.UtilHwp.MovePos(MOVE_POS_E.moveEndOfPara, 0, 0)
      HwpCtrl.UtilHwp.GetPos(sList, sPara, sPos)
      paraID = ePara
      HwpCtrl.UtilHwp.GetPos(eList, ePara, ePos)
    End While

  End Sub

  ''' <summary>
  ''' Clears colour marks with StyleRemoveWork, then styles the paragraphs of the revision text in a
  ''' scratch editor and returns its data. The scan stops at the last paragraph, after 10000 passes,
  ''' at a paragraph that reads 부칙 once spaces are removed, or at one matching
  ''' DOC_AT_FM_INDEX_SYMBOL. Text from that point on keeps its styles.
  ''' </summary>
  Public Shared Function StyleRevCont2(ByVal sData As String) As String

    Dim eList As Long
    Dim ePara As Long
    Dim ePos As Long
    Dim sList As Long
    Dim sPara As Long
    Dim sPos As Long

    Dim minPara As Integer

    Dim hwpContent As String = StyleRemoveWork(sData)
    Dim eHwpEditor As New LEHwpEdit
    eHwpEditor.UtilHwp.SetData(hwpContent, False)

    Dim rtnData As String
    Dim dataPara As String
    Dim cnt As Integer = 0
    Dim paraID As Long
    rtnData = ""
    dataPara = ""

    Dim maxPara As Integer = eHwpEditor.UtilHwp.getLastPara()

    cnt = 0
    paraID = -1
    ' This local RevCommandParser is named LawUtil, so it hides the LawUtil class inside this
    ' method.
    Dim LawUtil As New RevCommandParser

    Try
      While ePara <> paraID
        cnt += 1
        ' 문단 text 가져오기
        eHwpEditor.UtilHwp.GetTextPara(dataPara)
        ' 마지막 문단인지 비교
        If maxPara <= eHwpEditor.UtilHwp.GetPara() OrElse cnt > 10000 Then Exit While

        If dataPara.Replace(" ", "").Equals("부칙") Then Exit While

        If Text.RegularExpressions.Regex.IsMatch(dataPara, LawEditor.FrameWork.Com.PatternDefined.DOC_AT_FM_INDEX_SYMBOL) Then
          Exit While
        End If

        ' Blank paragraphs and paragraphs with objects are skipped without updating ePara. When
        ' the scan ends on them, only the maxPara test or the 10000-pass cap stops it.
        If dataPara.Trim.Length = 0 Or eHwpEditor.UtilHwp.hasObjectInLine(-1) Then
          eHwpEditor.UtilHwp.MoveNextPara()
          Continue While
        End If

        Dim lookForType As RevCommandDescType = LawUtil.getCommandType(dataPara, Nothing)
        Dim ADargs As LawPart = IndexParser.PARSE_ITEM_CONT(dataPara)

        ' minPara counts the styled paragraphs, so the first two get style 9 unless they parse as
        ' IndexCode. From the third on, index lines get the style IndexStyleUtil.getHwpStyleSeq
        ' picks, using the position read on the previous pass. Lines that are not index lines get
        ' style 9.
        If (minPara > 1 Or ADargs.m_ctxt_type = LawCommonCd.ContextType.IndexCode) And (lookForType = RevCommandDescType.Index) Then

          ADargs.m_pos_list = eList
          ADargs.m_pos_para = ePara
          ADargs.m_pos_posi = ePos
          eHwpEditor.UtilHwp.ApplyStyle(IndexStyleUtil.getHwpStyleSeq(ADargs), False)
        Else
          eHwpEditor.UtilHwp.ApplyStyle(9, False)
        End If
        minPara += 1

        eHwpEditor.UtilHwp.MovePos(MOVE_POS_E.moveEndOfPara, 0, 0)
        eHwpEditor.UtilHwp.GetPos(sList, sPara, sPos)

        paraID = ePara

        eHwpEditor.UtilHwp.GetPos(eList, ePara, ePos)
      End While
      rtnData = eHwpEditor.UtilHwp.GetData(False)

    Catch ex As Threading.ThreadInterruptedException
    Catch ex As Threading.ThreadAbortException
    Catch ex As Exception
      Throw ex
    Finally
      eHwpEditor.Dispose()
    End Try

    Return rtnData

  End Function

  ''' <summary>
  ''' Sets white shading, removes underlines and makes the font black across the whole document,
  ''' then returns the data. An interrupted or aborted thread returns an empty string.
  ''' </summary>
  Public Shared Function StyleRemoveWork(ByVal sData As String) As String

    Dim eHwpEditor As New LEHwpEdit
    Dim rtnData As String = ""

    Try

      eHwpEditor.UtilHwp.SetData(sData, False)
      ' UnShade
      eHwpEditor.UtilHwp.setShadeColor(RGB(255, 255, 255), "ALL")
      ' UnderLine Remove
      eHwpEditor.UtilHwp.setUnderLine(False, "ALL", False)
      ' Black
      eHwpEditor.UtilHwp.setFontColor(RGB(0, 0, 0), "ALL", False)
      rtnData = eHwpEditor.UtilHwp.GetData(False)

    Catch ex As Threading.ThreadInterruptedException
    Catch ex As Threading.ThreadAbortException
    Catch ex As Exception
      Throw ex
    Finally
      eHwpEditor.Dispose()
    End Try

    Return rtnData
  End Function
#End Region

End Class
