' Restyles a revision command document held in an LEHwpEdit editor control, working both on its
' serialized data string and on caret-based edits. applyStyleCommand loads a data string into a
' fresh control and hands it to StyleProcess, or to StyleLawBodyImpl for NOPAGE revisions.
' StyleProcess either runs a string-level pass or calls applyStyle, which walks paragraphs up to
' the provision area and passes each ordinary line to styleCurrentData. StyleProcess then cuts out
' the provision block, restyles it through StyleFactory in a scratch control, splices it back
' under a fixed title and finally formats the document title. Every step reads the inherited
' workspaceDataList and revCoreData, and applyStyle reads revCoreData fields directly, so it
' expects revCoreData to be present.
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl

''' <summary>
''' Its overrides of hasStyled, updateStyle and updateNumberOrder return constants; the styling work
''' lives in StyleProcess and the helpers it calls.
''' </summary>
Public Class StyleRevCommandImpl
	Inherits IDocumentStyle

	''' <summary>
	''' One TextCorrectUtil per styler instance; applyStyle uses it to rewrite special characters in
	''' the data string before loading it into a control.
	''' </summary>
	Private textCorrUtil As New TextCorrectUtil

	''' <summary>
	''' Passes every argument unchanged to the IDocumentStyle constructor; showLoading defaults to
	''' True.
	''' </summary>
	Public Sub New(workspaceDataList As LawViewMainList,
				   lawViewType As LawViewType,
				   lawWorkDetType As LawWorkDetType,
				   OutDocumentType As OutDocumentType,
				   Optional showLoading As Boolean = True)
		MyBase.New(workspaceDataList, lawViewType, lawWorkDetType, OutDocumentType, showLoading)
	End Sub

	''' <summary>
	''' Returns True for any control without inspecting it, so any check made through it sees the
	''' document as already styled.
	''' </summary>
	Friend Overrides Function hasStyled(ByRef HwpCtl As LEHwpEdit) As Boolean
		Return True
	End Function

	'CommandView에서 Style 적용시 사용
	Public Overrides Function StyleProcess(ByRef commandHwpCtrl As LEHwpEdit, ByVal WorkDetType As LawWorkDetType, Optional showLoading As Boolean = True) As Boolean
		' Snapshot of the control's content as a data string; the branches below edit this string
		' and push it back, so later reads need a fresh GetData.
		Dim contentsData As String = commandHwpCtrl.UtilHwp.GetData(False)
		Dim nCmdTitleEndPos As Integer
		Dim nTndPos As Integer
		Dim nCmdTitlePos As Integer

		If showLoading Then
			LoadingHelper.ProgressBarPerformStep(30, "")
		End If

		' Revision types other than ALL and NOPAGE get only the string-level pass: quote-mark
		' replacement, then StyleRevCont2. ALL, NOPAGE and a missing workspaceDataList go through
		' applyStyle's paragraph walk instead.
		If Not workspaceDataList Is Nothing AndAlso (workspaceDataList.LawViewMainLawDataList.LawRevType <> LawRevType.ALL And workspaceDataList.LawViewMainLawDataList.LawRevType <> LawRevType.NOPAGE) Then
			Dim oCheckQMark = New CheckQMark

			contentsData = oCheckQMark.CheckReplace(contentsData, True)

			contentsData = UtilLawStyle.StyleRevCont2(contentsData)

			commandHwpCtrl.SetData(contentsData, False)
			' Re-read after SetData so the location search below works on the control's own
			' serialization rather than on the pre-load string.
			contentsData = commandHwpCtrl.UtilHwp.GetData(False)
		Else
			'Style 적용 버튼 클릭 했을 때, CommandView의 Style이 적용되지 않는 오류 수정
			Call applyStyle(contentsData, showLoading)

			commandHwpCtrl.UtilHwp.SetData(contentsData, False)
		End If

		Dim oHwpRevisedCommand As New HwpRevisedCommand()
		' getContentsLocation scans the data string for the provision context and fills nTndPos
		' and nCmdTitleEndPos through ByRef; the two trailing arguments are passed as Nothing.
		oHwpRevisedCommand.getContentsLocation(contentsData, RevionCommandContextType.ADUPTATION_PROVISION, nTndPos, nCmdTitleEndPos, Nothing, Nothing)

		' The splice runs only when a start was found (positive) and lies before the end;
		' otherwise the document keeps the first pass's result and only the title step below
		' applies.
		If nTndPos > 0 And nTndPos < nCmdTitleEndPos Then
			' Scratch control for the copied block; the Finally disposes it whether or not the
			' splice succeeds.
			Dim tmpHwpCtrl As New LEHwpEdit

			Try
				' Reloads contentsData so the positions, computed from that string, line up with
				' the control's content.
				commandHwpCtrl.SetData(contentsData, False)
				commandHwpCtrl.UtilHwp.MovePos(3)

				Dim ListCount As Integer
				Dim nCount As Integer
				'부칙 위치 찾기
				commandHwpCtrl.UtilHwp.GetPos(ListCount, nCmdTitlePos, nCount)

				commandHwpCtrl.UtilHwp.MovePos(2)
				' The end is clamped to the paragraph index GetPos reported after MovePos(3).
				' Example: nTndPos 3, nCmdTitleEndPos 20, reported index 15 gives an end of 15, so
				' 4 to 15 is copied and 3 to 15 later deleted.
				If nCmdTitleEndPos > nCmdTitlePos Then
					nCmdTitleEndPos = nCmdTitlePos
				End If

				'부칙 위치전까지 선택 후 복사
				commandHwpCtrl.UtilHwp.SelectBlock(nTndPos + 1, nCmdTitleEndPos)

				' The block reaches the scratch control by Copy and Paste rather than by data
				' string, so it arrives with its current formatting.
				commandHwpCtrl.UtilHwp.Copy()

				tmpHwpCtrl.UtilHwp.Paste()
				Dim factory As StyleFactory
				Dim result As String

				Dim commandView As LawViewMainList = Nothing
				' With no revCoreData the factory receives Nothing as its workspace list.
				If (Not revCoreData Is Nothing) Then
					commandView = revCoreData.workspaceDataList
				End If

				'항상 작게 조문 스타일로 저장된다.
				factory = New StyleFactory(LawViewType.AD, LawWorkDetType.OriginalJoMun, commandView, OutDocumentType, False)
				' onStyleHwp takes and returns a data string; the result replaces the scratch
				' content, and removeStyle then runs on it before it is merged back.
				result = factory.onStyleHwp(tmpHwpCtrl.UtilHwp.GetData(False), False)
				tmpHwpCtrl.UtilHwp.SetData(result, False)
				tmpHwpCtrl.UtilHwp.removeStyle()

				' 복사했던 부칙 제거 후 , Style 을 적용해 놓은 부칙을 이어 붙힘
				commandHwpCtrl.UtilHwp.SelectBlock(nTndPos, nCmdTitleEndPos)
				commandHwpCtrl.UtilHwp.Delete()

				' After the title constant is inserted, its paragraph is made left-aligned and
				' bold, and the two InsertEnter calls leave the caret on a fresh paragraph for the
				' styled block.
				commandHwpCtrl.UtilHwp.InsertText(ContentsDefined.DOCUMENT_COMMAND_AD_TITLE)
				'부칙
				commandHwpCtrl.UtilHwp.MoveParaBegin()
				commandHwpCtrl.UtilHwp.SelectPara()
				commandHwpCtrl.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Left, "")
				commandHwpCtrl.UtilHwp.setFontBold(True, "")
				commandHwpCtrl.UtilHwp.MoveParaEnd()
				commandHwpCtrl.UtilHwp.InsertEnter(True)
				commandHwpCtrl.UtilHwp.InsertEnter(True)
				' In the scratch control, DeleteCrLf(0, False) runs after MovePos(2); its data is
				' then inserted at the command control's caret.
				tmpHwpCtrl.UtilHwp.MovePos(2)
				tmpHwpCtrl.UtilHwp.DeleteCrLf(0, False)
				commandHwpCtrl.UtilHwp.InsertData(tmpHwpCtrl.UtilHwp.GetData(False))
			Catch tae As Threading.ThreadAbortException
			Catch tie As Threading.ThreadInterruptedException
			Catch ex As Exception
				' The runtime re-raises ThreadAbortException at the end of its catch block. Other
				' failures are only logged, and title eseldavo below still runs on whatever the
				' control holds.
				UtilLog.DateLog(ex)
			Finally
				tmpHwpCtrl.Dispose()
			End Try
		End If

		' Defaults used when there is no workspace data: empty names, ETC types and the ALL
		' revision type, which still go to getRevDocTitle.
		Dim strMainTitle As String = ""
		Dim topType As LawTopType = LawTopType.ETC
		Dim mainLawType As LawType = LawType.ETC
		Dim mainRevType As LawRevType = LawRevType.ALL
		Dim lawEtcName As String = ""
		If Not workspaceDataList Is Nothing AndAlso Not workspaceDataList.LawViewMainLawDataList Is Nothing Then
			strMainTitle = workspaceDataList.LawViewMainLawDataList.LawName
			topType = workspaceDataList.LawViewMainLawDataList.LawTopType
			mainLawType = workspaceDataList.LawViewMainLawDataList.LawType
			lawEtcName = workspaceDataList.LawViewMainLawDataList.LawLawTypeEtcName
			mainRevType = workspaceDataList.LawViewMainLawDataList.LawRevType
		End If

		' Title built from the law name and its type fields; the final True is passed through as
		' is.
		Dim strRevCmdTitle As String = UtilContents.getRevDocTitle(strMainTitle, topType, mainLawType, lawEtcName, mainRevType, True)
		' If the generated title is not found from the caret onward and ends in 안, that last
		' character is dropped before eseldavo.
		If commandHwpCtrl.UtilHwp.findText(strRevCmdTitle, UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "") = False And strRevCmdTitle.EndsWith("안") Then
			strRevCmdTitle = strRevCmdTitle.Substring(0, strRevCmdTitle.Length - 1)
		End If
		' setFontEseldavo receives the possibly shortened title, the law name and the revision
		' type; it runs whether or not the splice above completed.
		oHwpRevisedCommand.setFontEseldavo(commandHwpCtrl, strRevCmdTitle, strMainTitle, mainRevType)

		' Returns True on every path that completes; failures inside the splice are only logged,
		' while exceptions from applyStyle still propagate.
		Return True
	End Function

	''' <summary>
	''' Works on a data string passed ByRef. NOPAGE revisions use StyleLawBodyImpl; every other
	''' case, a missing workspace included, uses a new StyleRevCommandImpl. Both are built with
	''' NONE, BOTH and OLD_NEW, with showLoading True for the constructor and the caller's flag for
	''' the call. If styling throws, hwpContetnsData keeps its input value.
	''' </summary>
	Public Sub applyStyleCommand(ByRef hwpContetnsData As String, Optional ByVal showLoading As Boolean = True)
		Dim hwpCmdCtrl As New LEHwpEdit
		Try
			If Not workspaceDataList Is Nothing AndAlso _
				Not workspaceDataList.LawViewMainLawDataList Is Nothing AndAlso _
				workspaceDataList.LawViewMainLawDataList.LawRevType = LawRevType.NOPAGE Then
				Dim style As New StyleLawBodyImpl(workspaceDataList, LawViewType.NONE, LawWorkDetType.BOTH, OutDocumentType.OLD_NEW, True)

				hwpCmdCtrl.UtilHwp.SetData(hwpContetnsData, False)
				style.StyleProcess(hwpCmdCtrl, LawWorkDetType.BOTH, showLoading)
				hwpContetnsData = hwpCmdCtrl.UtilHwp.GetData(False)
			Else
				Dim styleLawBody As New StyleRevCommandImpl(workspaceDataList, LawViewType.NONE, LawWorkDetType.BOTH, OutDocumentType.OLD_NEW, True)
				hwpCmdCtrl.UtilHwp.SetData(hwpContetnsData, False)
				styleLawBody.StyleProcess(hwpCmdCtrl, LawWorkDetType.BOTH, showLoading)
				hwpContetnsData = hwpCmdCtrl.UtilHwp.GetData(False)
			End If
		Catch tae As Threading.ThreadAbortException
		Catch tie As Threading.ThreadInterruptedException
		Catch ex As Exception
			' Any other exception goes back to the caller, and the Finally still disposes the
			' control.
			Throw ex
		Finally
			hwpCmdCtrl.Dispose()
		End Try

	End Sub

	'개정문 관리 : 문서 처리
	Public Sub applyStyle(ByRef hwpContetnsData As String, Optional ByRef viewLoading As Boolean = True)

		' Working control for the paragraph walk; its data is written back to hwpContetnsData only
		' when the walk finishes without exception.
		Dim hwpViewerCtrl As New LEHwpEdit
		Dim strCurPara As String = ""
		Dim nCurList As Long
		Dim nCurPara As Long
		Dim nCurPos As Long
		Dim nCurParaEnd As Long
		Dim nCorrCount As Integer
		Dim nCurParaCount As Integer
		Dim nCurParaCountEnd As Integer

		Dim nKeyBody As Integer
		Dim nKeyLevel As Integer
		Dim nKeyType As Integer
		Dim nKeyRelLevel As Integer
		Dim nKeyStyle As Integer
		Dim nKeyTypeInfo As Integer
		Dim nKeySpcInfo As Integer

		Dim nImgList As Integer
		Dim nImgPara As Integer
		Dim nImgPos As Integer
		Dim nStylePara As Integer
		Dim nStylePos As Integer

		Dim cmdParser As RevCommandParser
		Dim isEndOfBody As Boolean
		Dim strAllText As String
		Dim hasTabeob As Boolean
		Dim strSubCurParaText As String

		Dim qMarkChecker As New CheckQMark
		' Quote marks are normalised and special characters rewritten on the string before
		' loading; nCorrCount is reset to zero and passed to updateSpecCharsHwp as its counter.
		hwpContetnsData = qMarkChecker.CheckReplace(hwpContetnsData, True)

		nCorrCount = 0

		'테이블 obj 이후 생성되는 글자 깨지는 문제 해결
		hwpContetnsData = textCorrUtil.updateSpecCharsHwp(hwpContetnsData, nCorrCount, Nothing, 0, viewLoading)

		hwpViewerCtrl.UtilHwp.SetData(hwpContetnsData, False)

		'hwpContetnsData를 로딩하고, 최초 조문 내용을 찾는다.
		Dim strDocName As String = Me.revCoreData.m_doc_name

		'현행정보의 값이 없을경우 current정보를  꼭 찾도록 함.
		If strDocName Is Nothing AndAlso Not workspaceDataList Is Nothing AndAlso Not workspaceDataList.LawViewMainLawDataList Is Nothing Then
			' Falls back to the workspace law name only when revCoreData has no document name.
			strDocName = workspaceDataList.LawViewMainLawDataList.LawName
		End If

		' The helper carries revCoreData's group, type, sub, revision and etc fields next to the
		' resolved document name.
		Dim revCommandUtil As New HwpRevisedCommand(strDocName, _
													Me.revCoreData.m_docm_grp, _
													Me.revCoreData.m_docm_type, _
													Me.revCoreData.m_docm_subn, _
													Me.revCoreData.m_rev_type, _
													Me.revCoreData.m_docm_etcn)

		' nCurParaCount becomes the paragraph where the provision context begins; when that gives
		' zero or less, the dated-provision context is tried. The walk stops before that
		' paragraph, and if both searches give zero, no such limit applies.
		revCommandUtil.getContPosHwp(hwpViewerCtrl, RevionCommandContextType.ADUPTATION_PROVISION, nCurParaCount, nCurParaCountEnd, Nothing, Nothing)
		If nCurParaCount <= 0 Then
			revCommandUtil.getContPosHwp(hwpViewerCtrl, RevionCommandContextType.ADUPTATION_DATE_PROVISION, nCurParaCount, nCurParaCountEnd, Nothing, Nothing)
		End If

		Try
			hwpViewerCtrl.UtilHwp.MovePos(3)

			' nCurParaEnd is the paragraph index reported after MovePos(3). It bounds the walk,
			' and a value of 0 skips the walk entirely, because the loop needs nCurParaEnd > 0.
			hwpViewerCtrl.UtilHwp.GetPos(nCurList, nCurParaEnd, nCurPos)

			hwpViewerCtrl.UtilHwp.MovePos(2)

			cmdParser = New RevCommandParser()
			isEndOfBody = False

			'문서에 남아 있는 이미지 태그 문단을 제거한다.
			strAllText = hwpViewerCtrl.UtilHwp.GetText(False)
			' Each pass deletes one paragraph holding an image tag and re-reads the text; the loop
			' also ends when findText, searching down from the caret, finds neither tag, so a tag
			' it cannot reach does not keep it running.
			While strAllText.IndexOf("<img") >= 0 OrElse strAllText.IndexOf("</img") >= 0
				If hwpViewerCtrl.UtilHwp.findText("<img", UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "") Then
					hwpViewerCtrl.UtilHwp.GetPos(nImgList, nImgPara, nImgPos)
					hwpViewerCtrl.UtilHwp.deletePara(nImgPara <> 0)
				ElseIf hwpViewerCtrl.UtilHwp.findText("</img", UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "") Then
					hwpViewerCtrl.UtilHwp.GetPos(nImgList, nImgPara, nImgPos)
					hwpViewerCtrl.UtilHwp.deletePara(nImgPara <> 0)
				Else
					Exit While
				End If
				strAllText = hwpViewerCtrl.UtilHwp.GetText(False)
			End While

			hwpViewerCtrl.UtilHwp.MovePos(2)

			' hasTabeob stays True only until the first non-blank line outside the 부칙 branch has
			' been handled, so the name matching and bold-heading choice below apply to that first
			' line.
			hasTabeob = True
			strSubCurParaText = ""
			' strSubCurParaText is the name expected at the head of the first line: the last
			' tabeob entry's name when the main law data is marked isTabeob, otherwise the main
			' law name, both passed through updateSpecCharsText.
			If Not workspaceDataList Is Nothing AndAlso workspaceDataList.LawViewMainLawDataList.isTabeob Then
				If Not workspaceDataList Is Nothing AndAlso Not workspaceDataList.LawViewMainLawDataList Is Nothing Then
					strSubCurParaText = UtilString.updateSpecCharsText(workspaceDataList.GetLawViewMainDataTabeobItem(workspaceDataList.LawTabeobLastKey).LawName, Nothing)
				End If
			ElseIf Not workspaceDataList Is Nothing AndAlso Not workspaceDataList.LawViewMainLawDataList Is Nothing Then
				strSubCurParaText = UtilString.updateSpecCharsText(workspaceDataList.LawViewMainLawDataList.LawName, Nothing)
			End If

			' nCurPara starts at 0 and is re-read from the caret each pass, so the loop moves on
			' only when a branch advances the caret with MoveNextPara or shrinks nCurParaEnd.
			While Not nCurPara = nCurParaEnd And nCurParaEnd > 0
				hwpViewerCtrl.UtilHwp.GetPos(nCurList, nCurPara, nCurPos)

				hwpViewerCtrl.UtilHwp.KeyIndicator(nKeyBody, nKeyLevel, nKeyType, nKeyRelLevel, nKeyStyle, nKeyTypeInfo, nKeySpcInfo, "")
				' The paragraph text goes through the same updateSpecCharsText call as the names
				' it is compared with, then through updatePlain for the PLAIN and TEXT marks.
				strCurPara = UtilString.updateSpecCharsText(hwpViewerCtrl.UtilHwp.GetParaText(-1), Nothing)
				strCurPara = CheckQMark.updatePlain(strCurPara, QMarkType.PLAIN)
				strCurPara = CheckQMark.updatePlain(strCurPara, QMarkType.TEXT)

				'첫번째 조문을 찾거나 조문이 없으면 종료
				If nCurParaCount > 0 And nCurPara > nCurParaCount - 1 Then
					Exit While
				End If
				' A KeyIndicator level above 1 ends the walk, as does reaching nCurParaEnd.
				If nKeyLevel > 1 Or nCurPara = nCurParaEnd Then
					Exit While
				End If

				' Compared after removeBlank, so spacing inside the heading word does not matter;
				' such a line gets style 9, left alignment and bold, and the walk moves on without
				' clearing hasTabeob.
				If UtilString.removeBlank(strCurPara) = "부칙" Or UtilString.removeBlank(strCurPara) = "附則" Then
					hwpViewerCtrl.UtilHwp.MoveParaBegin()
					hwpViewerCtrl.UtilHwp.SelectPara()
					hwpViewerCtrl.UtilHwp.ApplyStyle(9, False)
					hwpViewerCtrl.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Left, "")
					hwpViewerCtrl.UtilHwp.setFontBold(True, "")
					hwpViewerCtrl.UtilHwp.MoveNextPara()
				Else
					'제목 스타일 적용 대상 탭어법명 확인
					If hasTabeob AndAlso strCurPara.Trim.Length > 0 AndAlso Not workspaceDataList Is Nothing AndAlso workspaceDataList.LawMainDataType = LawMainDataWorkType.TABEOB AndAlso Not workspaceDataList.LawViewMainDataListTabeob Is Nothing AndAlso workspaceDataList.LawViewMainDataListTabeob.Count > 0 AndAlso strCurPara.Trim.IndexOf(strSubCurParaText) < 0 Then
						For Each tabeob As LawViewMainLawData In workspaceDataList.LawViewMainDataListTabeob
							Dim strTabeobLawName As String = UtilString.updateSpecCharsText(tabeob.LawName, Nothing)
							If strCurPara.Trim.IndexOf(strTabeobLawName) = 0 Then
								strSubCurParaText = strTabeobLawName
								Exit For
							End If
						Next
					End If

					'부칙 시작점 체크
					If nCurPara < 3 AndAlso Not workspaceDataList Is Nothing AndAlso Not workspaceDataList.LawViewMainLawDataList Is Nothing AndAlso strCurPara.Trim.Length > 0 AndAlso _
						(strSubCurParaText Is Nothing OrElse strSubCurParaText.Trim.Length = 0 OrElse Not strSubCurParaText Is Nothing AndAlso strCurPara.StartsWith(strSubCurParaText.Trim)) Then

						'부칙 스타일 설정
						If hasTabeob And (strSubCurParaText.Length = 0 Or hwpViewerCtrl.UtilHwp.GetParaText(-1).Trim.StartsWith(strSubCurParaText.Trim)) Then
							hwpViewerCtrl.UtilHwp.MoveParaBegin()
							hwpViewerCtrl.UtilHwp.SelectPara()
							hwpViewerCtrl.UtilHwp.ApplyStyle(9, False)
							hwpViewerCtrl.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Left, "")
							hwpViewerCtrl.UtilHwp.setFontBold(True, "")
						Else
							hwpViewerCtrl.UtilHwp.MoveParaBegin()
							hwpViewerCtrl.UtilHwp.SelectPara()
							hwpViewerCtrl.UtilHwp.ApplyStyle(9, False)
							hwpViewerCtrl.UtilHwp.SetAlignType(UtilHwpCtrl.AlignType.Both, "")
							hwpViewerCtrl.UtilHwp.setFontBold(False, "")
						End If
						hwpViewerCtrl.UtilHwp.MoveNextPara()
					Else
						'no data line remove
						If nCurPara <> 1 And strCurPara.Trim.Length = 0 AndAlso hwpViewerCtrl.UtilHwp.hasObjectInLine(nCurPara) = False AndAlso _
							nCurParaEnd > nCurPara + 1 AndAlso hwpViewerCtrl.UtilHwp.hasObjectInLine(nCurPara + 1) = False Then
							' If this or the next paragraph has a key level above 1, the walk ends
							' instead of deleting.
							hwpViewerCtrl.UtilHwp.KeyIndicator(nKeyBody, nKeyLevel, nKeyType, nKeyRelLevel, nKeyStyle, nKeyTypeInfo, nKeySpcInfo, "")
							If nKeyLevel > 1 Then
								Exit While
							End If
							hwpViewerCtrl.UtilHwp.MoveNextPara()
							hwpViewerCtrl.UtilHwp.KeyIndicator(nKeyBody, nKeyLevel, nKeyType, nKeyRelLevel, nKeyStyle, nKeyTypeInfo, nKeySpcInfo, "")
							If nKeyLevel > 1 Then
								Exit While
							End If
							hwpViewerCtrl.UtilHwp.MovePrevPara()
							' Deletes from the start of this paragraph to the start of the next.
							' Example: nCurPara 4 and nCurParaEnd 10 remove paragraph 4, the end
							' becomes 9, and Continue re-reads the paragraph now at index 4
							' without advancing.
							hwpViewerCtrl.UtilHwp.SelectBlock(nCurPara, 0, nCurPara + 1, 0)
							hwpViewerCtrl.UtilHwp.Delete()
							nCurParaEnd -= 1
							Continue While
						End If

						' Lines without objects are parsed and styled by styleCurrentData from the
						' current caret position; lines with an object but some text are only
						' selected and released, so their formatting stays.
						If Not hwpViewerCtrl.UtilHwp.hasObjectInLine(nCurPara) Then
							' 인용문 및 순서번호를 점검한다.
							hwpViewerCtrl.UtilHwp.GetPos(0, nStylePara, nStylePos)
							Call styleCurrentData(hwpViewerCtrl, strCurPara, cmdParser, isEndOfBody, nStylePara, nStylePos)
						ElseIf strCurPara.Trim.Length > 0 Then
							hwpViewerCtrl.UtilHwp.MoveParaBegin()
							hwpViewerCtrl.UtilHwp.SelectPara()
							hwpViewerCtrl.UtilHwp.Cancel()
						End If

						' styleCurrentData can delete and reinsert the paragraph or search onward;
						' if the caret ended up before the paragraph just handled, it is put back
						' so MoveNextPara moves past it.
						If nCurPara > hwpViewerCtrl.UtilHwp.GetPara() Then
							hwpViewerCtrl.UtilHwp.SetPos(nCurList, nCurPara, nCurPos)
						End If

						hwpViewerCtrl.UtilHwp.MoveNextPara()
					End If

					If hasTabeob AndAlso strCurPara.Trim.Length > 0 Then
						hasTabeob = False
					End If
				End If
			End While

			' On an exception, hwpContetnsData still holds the quote and special-character changes
			' made before the Try.
			hwpContetnsData = hwpViewerCtrl.UtilHwp.GetData(False)

		Catch tae As Threading.ThreadAbortException
		Catch tie As Threading.ThreadInterruptedException
		Catch ex As Exception
			' Other exceptions go to the caller after the Finally disposes the control.
			Throw ex
		Finally
			hwpViewerCtrl.Dispose()
		End Try
	End Sub

	''' <summary>
	''' Styles the caret's paragraph by the command type RevCommandParser gives its text. oriPara
	''' and oriPos set where colour searching starts and default to the paragraph start when
	''' negative; endOfBodyCommand makes provision lines coloured instead of restyled.
	''' </summary>
	Public Sub styleCurrentData(ByVal cmdHwpCtrl As LEHwpEdit,
						 ByVal paraText As String,
						 ByVal revCmdParser As RevCommandParser,
						 Optional ByVal endOfBodyCommand As Boolean = False,
						 Optional ByVal oriPara As Integer = -1, Optional ByVal oriPos As Integer = -1)
		Dim tmpParaText As String = paraText
		Dim nCurList As Integer
		Dim nCurPara As Integer
		Dim nCurPos As Integer
		Dim revRcvCmdDataList As List(Of RevRartCommandData)
		Dim cmdDescType As RevCommandDescType
		Dim partType As LawPartType

		'<개정문>인 경우 탭어법 제거 대응
		If Not workspaceDataList Is Nothing AndAlso Not workspaceDataList.LawViewMainLawDataList Is Nothing Then
			Dim strSubTypeName As String = UtilContents.getLawSubTypeFullDesc(workspaceDataList.LawViewMainLawDataList.LawType, workspaceDataList.LawViewMainLawDataList.LawCPTOFINM, workspaceDataList.LawViewMainLawDataList.LawLawTypeEtcName)
			If Not workspaceDataList.LawViewMainLawDataList.LawName Is Nothing AndAlso workspaceDataList.LawViewMainLawDataList.LawName.Length > 0 AndAlso tmpParaText.Trim.IndexOf(workspaceDataList.LawViewMainLawDataList.LawName) > 0 AndAlso _
			  strSubTypeName.Length > 0 AndAlso tmpParaText.Trim.IndexOf(strSubTypeName) = 0 Then
				Dim strAddTypeName As String = UtilContents.getLawTypeAdditionalDesc(workspaceDataList.LawViewMainLawDataList.LawTopType, workspaceDataList.LawViewMainLawDataList.LawType, workspaceDataList.LawViewMainLawDataList.LawLawTypeEtcName)
				Dim strRemoveTypeName As String = tmpParaText.Substring(tmpParaText.IndexOf(workspaceDataList.LawViewMainLawDataList.LawName) + workspaceDataList.LawViewMainLawDataList.LawName.Length)
				If Not strAddTypeName Is Nothing AndAlso strAddTypeName.Length > 0 AndAlso strRemoveTypeName.Trim.IndexOf(strAddTypeName + " ") > 0 Then
					tmpParaText = strRemoveTypeName.Substring(strRemoveTypeName.IndexOf(strAddTypeName + " ") + strAddTypeName.Length).Trim
				End If
			End If
		End If

		'탭어법 명 제거 후 조문 처리
		revRcvCmdDataList = revCmdParser.parseCommand(tmpParaText)
		cmdDescType = revCmdParser.getCommandType(tmpParaText, Nothing)
		' Second strip on the original text, only when the type is not already REV_REASON: it
		' calls getLawSubTypeFullDesc with the trimmed etc name and Nothing, and re-types the line
		' only when the additional description is found. checkText is also the fallback for the
		' level lookup in the provision branch.
		Dim checkText As String = paraText
		If checkText.Trim.Length > 0 AndAlso Not cmdDescType = RevCommandDescType.REV_REASON AndAlso Not workspaceDataList Is Nothing AndAlso Not workspaceDataList.LawViewMainLawDataList Is Nothing Then
			Dim strSubTypeName As String = UtilContents.getLawSubTypeFullDesc(workspaceDataList.LawViewMainLawDataList.LawType, workspaceDataList.LawViewMainLawDataList.LawLawTypeEtcName.Trim, Nothing)
			If Not strSubTypeName Is Nothing AndAlso strSubTypeName.Length > 0 AndAlso checkText.Trim.IndexOf(strSubTypeName) = 0 AndAlso Not workspaceDataList.LawViewMainLawDataList.LawName Is Nothing AndAlso workspaceDataList.LawViewMainLawDataList.LawName.Length > 0 AndAlso checkText.Trim.IndexOf(workspaceDataList.LawViewMainLawDataList.LawName) > 0 Then
				Dim strAddTypeName As String = UtilContents.getLawTypeAdditionalDesc(workspaceDataList.LawViewMainLawDataList.LawTopType, workspaceDataList.LawViewMainLawDataList.LawType, workspaceDataList.LawViewMainLawDataList.LawLawTypeEtcName)
				checkText = checkText.Substring(checkText.IndexOf(workspaceDataList.LawViewMainLawDataList.LawName) + workspaceDataList.LawViewMainLawDataList.LawName.Length)
				If Not strAddTypeName Is Nothing AndAlso strAddTypeName.Length > 0 AndAlso checkText.Trim.IndexOf(strAddTypeName + " ") > 0 Then
					checkText = checkText.Substring(checkText.IndexOf(strAddTypeName + " ") + strAddTypeName.Length).Trim
					cmdDescType = revCmdParser.getCommandType(checkText, Nothing)
				End If
			End If
		End If

		' Reason lines: style 9 on the whole paragraph, then the caret is set to oriPara and
		' oriPos so each search below runs downward from there.
		If cmdDescType = RevCommandDescType.REV_REASON Then
			cmdHwpCtrl.UtilHwp.MoveParaBegin()
			cmdHwpCtrl.UtilHwp.SelectPara()
			cmdHwpCtrl.UtilHwp.ApplyStyle(9, False)
			cmdHwpCtrl.UtilHwp.Cancel()

			cmdHwpCtrl.UtilHwp.MoveParaBegin()

			' paraPos is a consumable copy of the text: each matched expression is overwritten
			' with a placeholder, so a phrase is searched for only as many times as copies remain,
			' each find continuing past the last.
			Dim paraPos As String = paraText
			cmdHwpCtrl.UtilHwp.GetPos(nCurList, nCurPara, nCurPos)
			If oriPara < 0 Then
				oriPara = nCurPara
			End If
			If oriPos < 0 Then
				oriPos = nCurPos
			End If
			cmdHwpCtrl.UtilHwp.SetPos(nCurList, oriPara, oriPos)

			Dim loopCounter As Integer
			'개정문 색깔 변경
			For Each revRcvCmd As RevRartCommandData In revRcvCmdDataList
				For counter As Integer = 0 To revRcvCmd.OriginalContList.Count - 1
					'현행 내용이 있으면 변경
					Dim strOriContents As String = revRcvCmd.OriginalContList(counter)

					' Each original expression is searched wrapped between Chr(&HA4D0) and
					' Chr(&HA4D1), followed by the particle getPostPosition returns for it.
					Dim strOriContentsBulsok As String = Chr(&HA4D0) + strOriContents + Chr(&HA4D1)
					Dim postPosition As String = UtilString.getPostPosition(strOriContents, 0, False)

					'홑따음표 변환 대응
					If Not paraPos.Contains(strOriContentsBulsok) Then
						loopCounter = 0
						While strOriContents.Contains("""")
							If loopCounter Mod 2 = 0 Then
								strOriContents = UtilString.ReplaceFirst(strOriContents, """", Chr(&HA4D0), 0)
							Else
								strOriContents = UtilString.ReplaceFirst(strOriContents, """", Chr(&HA4D1), 0)
							End If

							If loopCounter > 10 Then
								Exit While
							End If
							loopCounter += 1
						End While
						strOriContentsBulsok = Chr(&HA4D0) + strOriContents + Chr(&HA4D1)
					End If

					'만약 동일 표현이 반복되는 경우에 대한 대응
					If paraPos.Contains(strOriContentsBulsok) Then
						paraPos = UtilString.ReplaceFirst(paraPos, strOriContentsBulsok, "####", 0)

						Dim bHasChanged As Boolean = False

						' The first try searches for the text plus its particle and treats the
						' found position as the match's end, selecting only the wrapped text.
						' Example: wrapped length 6, particle length 1, position 20 selects 13 to
						' 19. Colour applies only if that selection yields text.
						If (cmdHwpCtrl.UtilHwp.findText(strOriContentsBulsok + postPosition, UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")) Then
							Dim nFindList As Integer, nFindPara As Integer, nFindPos As Integer
							cmdHwpCtrl.UtilHwp.GetPos(nFindList, nFindPara, nFindPos)

							If nFindPos > 0 AndAlso cmdHwpCtrl.UtilHwp.SelectBlock(nFindPara, nFindPos - strOriContentsBulsok.Length - postPosition.Length, nFindPara, nFindPos - postPosition.Length) AndAlso cmdHwpCtrl.UtilHwp.GetText(True).Length > 0 Then
								' 첨가
								If revRcvCmd.m_rev_type = LawRevPartType.NEW_REVT Then
									cmdHwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255), "", False)
								Else
									cmdHwpCtrl.UtilHwp.setFontColor(RGB(255, 0, 0), "", False)
								End If
								' Only the first expression of a command moves oriPara and oriPos,
								' so the modified-content search starts where the first original
								' was found.
								If counter = 0 Then
									cmdHwpCtrl.UtilHwp.GetPos(nCurList, oriPara, oriPos)
								End If
								bHasChanged = True
							End If
						End If

						' Fallback without the particle; the colour is set right after the find,
						' without the explicit block selection.
						If Not bHasChanged Then
							If (cmdHwpCtrl.UtilHwp.findText(strOriContentsBulsok, UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")) Then
								'첨가
								If revRcvCmd.m_rev_type = LawRevPartType.NEW_REVT Then
									cmdHwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255), "", False)
								Else
									cmdHwpCtrl.UtilHwp.setFontColor(RGB(255, 0, 0), "", False)
								End If
								If counter = 0 Then
									cmdHwpCtrl.UtilHwp.GetPos(nCurList, oriPara, oriPos)
								End If
							End If
						End If
					End If
				Next

				' Modified contents are searched from the saved point, after the originals.
				cmdHwpCtrl.UtilHwp.SetPos(nCurList, oriPara, oriPos)

				'개정 내용 변경
				For count2 As Integer = 0 To revRcvCmd.ModifiedContList.Count - 1
					Dim strOriContents As String = revRcvCmd.ModifiedContList(count2)
					Dim strOriContentsJosa As String = Chr(&HA4D0) + strOriContents + Chr(&HA4D1)
					' Same wrapping and quote handling as above, but with mode 4 for
					' getPostPosition and the placeholder "@@@"; these matches are always blue.
					Dim postPosition As String = UtilString.getPostPosition(strOriContents, 4, False)

					'홑따음표 변환 대응
					If Not paraPos.Contains(strOriContentsJosa) Then
						loopCounter = 0
						While strOriContents.Contains("""")
							If loopCounter Mod 2 = 0 Then
								strOriContents = UtilString.ReplaceFirst(strOriContents, """", Chr(&HA4D0), 0)
							Else
								strOriContents = UtilString.ReplaceFirst(strOriContents, """", Chr(&HA4D1), 0)
							End If

							If loopCounter > 10 Then
								Exit While
							End If
							loopCounter += 1
						End While
						strOriContentsJosa = Chr(&HA4D0) + strOriContents + Chr(&HA4D1)
					End If

					'만약 동일 표현이 반복되는 경우에 대한 대응
					If paraPos.Contains(strOriContentsJosa) Then
						Dim bHasModified As Boolean = False
						paraPos = UtilString.ReplaceFirst(paraPos, strOriContentsJosa, "@@@", 0)

						'내용 변경 치환
						If (cmdHwpCtrl.UtilHwp.findText(strOriContentsJosa + postPosition, UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")) Then
							Dim nModList As Integer, nModPara As Integer, nModPos As Integer
							cmdHwpCtrl.UtilHwp.GetPos(nModList, nModPara, nModPos)

							If nModPos > 0 AndAlso cmdHwpCtrl.UtilHwp.SelectBlock(nModPara, nModPos - strOriContentsJosa.Length - postPosition.Length, nModPara, nModPos - postPosition.Length) AndAlso cmdHwpCtrl.UtilHwp.GetText(True).Length > 0 Then
								'변경
								cmdHwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255), "", False)
								If count2 = 0 Then
									cmdHwpCtrl.UtilHwp.GetPos(nCurList, oriPara, oriPos)
								End If
								bHasModified = True
							End If
						End If

						'개정 내역 찾아서 출력되지 못한 경우 수행
						If Not bHasModified Then
							If (cmdHwpCtrl.UtilHwp.findText(strOriContentsJosa, UtilHwpCtrl.SEARCH_DIRECTION.down, UtilHwpCtrl.SEARCH_SCOPE.Top, "")) Then
								cmdHwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255), "", False)
								If count2 = 0 Then
									cmdHwpCtrl.UtilHwp.GetPos(nCurList, oriPara, oriPos)
								End If
							End If
						End If
					End If
				Next
			Next
		ElseIf cmdDescType = RevCommandDescType.PROVISION And Not endOfBodyCommand Then
			'부칙
			partType = IndexParser.getIndexFirstType(paraText.Trim)
			' The level comes from the trimmed text and falls back to checkText when that yields
			' 0.
			If partType = 0 AndAlso Not checkText Is Nothing AndAlso checkText.Length > 0 Then
				partType = IndexParser.getIndexFirstType(checkText)
			End If
			' deletePara(False) runs first, and the text is inserted again below with the level's
			' prefix.
			cmdHwpCtrl.UtilHwp.deletePara(False)
			cmdHwpCtrl.UtilHwp.MoveParaBegin()
			cmdHwpCtrl.UtilHwp.SelectPara()
			' LEVEL_5 to LEVEL_8 share style 10, and LEVEL_9 to LEVEL_16 map to styles 1 to 8 in
			' order; other levels take style 2 when getBlank(paraText, True) has length 2, else
			' style 9.
			Select Case partType
				Case LawPartType.LEVEL_5
					cmdHwpCtrl.UtilHwp.ApplyStyle(10, False)
				Case LawPartType.LEVEL_6
					cmdHwpCtrl.UtilHwp.ApplyStyle(10, False)
				Case LawPartType.LEVEL_7
					cmdHwpCtrl.UtilHwp.ApplyStyle(10, False)
				Case LawPartType.LEVEL_8
					cmdHwpCtrl.UtilHwp.ApplyStyle(10, False)
				Case LawPartType.LEVEL_9
					cmdHwpCtrl.UtilHwp.ApplyStyle(1, False)
				Case LawPartType.LEVEL_10
					cmdHwpCtrl.UtilHwp.ApplyStyle(2, False)
				Case LawPartType.LEVEL_11
					cmdHwpCtrl.UtilHwp.ApplyStyle(3, False)
				Case LawPartType.LEVEL_12
					cmdHwpCtrl.UtilHwp.ApplyStyle(4, False)
				Case LawPartType.LEVEL_13
					cmdHwpCtrl.UtilHwp.ApplyStyle(5, False)
				Case LawPartType.LEVEL_14
					cmdHwpCtrl.UtilHwp.ApplyStyle(6, False)
				Case LawPartType.LEVEL_15
					cmdHwpCtrl.UtilHwp.ApplyStyle(7, False)
				Case LawPartType.LEVEL_16
					cmdHwpCtrl.UtilHwp.ApplyStyle(8, False)
				Case Else
					Select Case UtilString.getBlank(paraText, True).Length
						Case 2
							cmdHwpCtrl.UtilHwp.ApplyStyle(2, False)
						Case Else
							cmdHwpCtrl.UtilHwp.ApplyStyle(9, False)
					End Select
			End Select
			cmdHwpCtrl.UtilHwp.Cancel()

			' ITEM_TYPE_INDT_TEXT gives the level's prefix; when non-empty it stands in for the
			' text's leading blanks before NTrim and insertion, then 14-point
			' DOCUMENT_TYPO_FONT_SHINMYUNGJO and black are set.
			Dim typoText As String = IndexParser.ITEM_TYPE_INDT_TEXT(partType, 0)

			If Not endOfBodyCommand And typoText.Length > 0 Then
				paraText = typoText + paraText.Trim
			End If

			cmdHwpCtrl.UtilHwp.InsertText(UtilString.NTrim(paraText, False))
			cmdHwpCtrl.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 1, True, False, False, "")

			cmdHwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 0), "", False)
		ElseIf Not endOfBodyCommand Then
			' Other lines outside the body: the whole paragraph gets that font, black colour and
			' style 9.
			cmdHwpCtrl.UtilHwp.MoveParaBegin()
			cmdHwpCtrl.UtilHwp.SelectPara()
			cmdHwpCtrl.UtilHwp.hwpCtrlSetFont(14, ContentsDefined.DOCUMENT_TYPO_FONT_SHINMYUNGJO, 1, True, False, False, "")
			cmdHwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 0), "", False)
			cmdHwpCtrl.UtilHwp.ApplyStyle(9, False)
			cmdHwpCtrl.UtilHwp.Cancel()
		ElseIf cmdDescType = RevCommandDescType.PROVISION Then
			' Provision lines with endOfBodyCommand set are only coloured blue.
			cmdHwpCtrl.UtilHwp.SelectPara()
			cmdHwpCtrl.UtilHwp.setFontColor(RGB(0, 0, 255), "", False)
		End If
	End Sub

	''' <summary>
	''' Returns False without touching the control.
	''' </summary>
	Friend Overrides Function updateStyle(ByRef HwpCtl As LEHwpEdit, Optional ByVal indexType As LawPartType = 0, Optional ByVal styleType As ContextStyleType = 0) As Boolean
		Dim retblnTest As Boolean
		Return retblnTest
	End Function

	Friend Overrides Function insertText(ByRef HwpCtl As LEHwpEdit, ByVal inText As String, Optional ByVal styleType As ContextStyleType = 0) As Boolean
		Select Case styleType
			Case ContextStyleType.CONTENTS
			Case Else
		End Select

		' A command styler keeps each line the parsers hand it, in a paragraph of its own.
		If inText Is Nothing OrElse inText.Trim.Length = 0 Then Return False
		' A paragraph break is added only when the current paragraph already has text, so an empty
		' paragraph is reused.
		If HwpCtl.UtilHwp.GetParaText().Trim.Length > 0 Then
			HwpCtl.UtilHwp.MoveParaEnd()
			HwpCtl.UtilHwp.InsertEnter()
		End If
		HwpCtl.UtilHwp.InsertText(inText.Trim)

		' Returns False whether or not text was inserted; blank or Nothing input also returns
		' False.
		Return False
	End Function

	''' <summary>
	''' Returns False without touching the control.
	''' </summary>
	Friend Overrides Function updateNumberOrder(ByRef bodyHwpCtrl As LEHwpEdit) As Boolean
		Dim retblnTEst As Boolean
		Return retblnTEst
	End Function

End Class
