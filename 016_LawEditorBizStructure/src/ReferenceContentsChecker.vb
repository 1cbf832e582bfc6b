' Finds cross-references in parsed law text, works out which law each one names, checks that the
' referenced parts exist, and writes hyperlinks into HWP data. getReferContentsList walks a
' LawPart tree. updateReferContentsList cuts out parenthesised segments, and
' updateReferContentsListDetail turns their index expressions into IndexReferData entries using
' refineReferValue and updateLinearIndex. checkCurrntLawIndexError checks references to the
' current law against its parts and attachments; setOtherLawHyperLink resolves other-law names
' through a REST service and links them, and checkOtherLawIndexError relies on the fields it
' fills. Errors go to MainLawData's error list under the constructor's label, and abbreviation and
' law-name lookups are cached per instance.
Imports System.Text.RegularExpressions
Imports System.Threading
Imports Newtonsoft.Json.Linq
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.Resource

Public Class ReferenceContentsChecker
    ''' <summary>
    ''' Owner of the error list that every checking method writes to. setOtherLawHyperLink and
    ''' getReferContentsList replace it whenever they get a non-null view, so it holds the last view
    ''' passed in.
    ''' </summary>
    Dim MainLawData As View.LawViewMainLawData
    Public TabeobDt As New DataTable
    ''' <summary>
    ''' View type given to the constructor; getReferContentsList uses it to skip bracketed lines in
    ''' AT and FM views until the first reference is found.
    ''' </summary>
    Dim gv_viewType As LawViewType
    ''' <summary>
    ''' Label sent as the section name with each error row; it stays "본문" for any view type other
    ''' than ADDV, AT and FM.
    ''' </summary>
    Dim gv_viewTypeDesc As String = "본문"
    ''' <summary>
    ''' Names from the LS_NM_1, LS_NM_2 and LS_NM_3 columns of the first row the law-list service
    ''' returns for the request law. They are fetched only while all three are blank, so the first
    ''' getReferContentsList call on an instance fixes them and later calls reuse them, even for
    ''' another request law.
    ''' </summary>
    Dim gv_requestLawName_1 As String = ""
    Dim gv_requestLawName_2 As String = ""
    Dim gv_requestLawName_3 As String = ""
    ''' <summary>
    ''' Abbreviation-to-law-name map built up across every part and every getReferContentsList call
    ''' on this instance; the first value stored for a key is never replaced.
    ''' </summary>
    Dim gv_abbressiveWordDictionary As New Dictionary(Of String, String)

    Sub New(MainLawData As View.LawViewMainLawData, viewType As LawViewType)
        Me.MainLawData = MainLawData
        Me.gv_viewType = viewType

        ' Chooses the section label once; every error row this instance writes carries it.
        If gv_viewType = LawViewType.ADDV Then
            gv_viewTypeDesc = "부칙"
        ElseIf gv_viewType = LawViewType.AT Then
            gv_viewTypeDesc = "별표"
        ElseIf gv_viewType = LawViewType.FM Then
            gv_viewTypeDesc = "서식"
        End If

    End Sub

    ''' <summary>
    ''' Collects abbreviation definitions from one text. Each match of REFER_TO_ABBRESSIVE_TEXT_PTTN
    ''' is narrowed to its defined term, and the term's value is the law name that closes the text
    ''' just before the match, or empty when none is found. The first definition of a term wins;
    ''' repeats go to dupAbbrList only when a list is given. Interrupt exceptions end the scan and
    ''' the map built so far is returned; any other exception is rethrown.
    ''' </summary>
    Public Shared Function makesAbbressiveDictionaries(contextContents As String, Optional ByRef dupAbbrList As List(Of String) = Nothing)
        Dim abbressiveWordDictionary = New Dictionary(Of String, String)

        Try
            If Regex.IsMatch(contextContents, REFER_TO_ABBRESSIVE_TEXT_PTTN) Then
                Dim matches As MatchCollection = Regex.Matches(contextContents, REFER_TO_ABBRESSIVE_TEXT_PTTN)

                ' Matches a same-law phrase followed by a subordinate-law word at the very end of
                ' the preceding text; it is used only when no braced law name closes that text.
                Dim PTTN_SAMELAW_ABBR_SUBLAW_INDEX As String = "(" + PTTN_CTXT_SAMELAW_ABBR + ")(" + PTTN_CTXT_INDX_SUBLAW_ABBR + ")$"

                For i = 0 To matches.Count - 1
                    Dim abbrWordTerm As String = matches(i).Value.Trim()

                    ' Keeps only the text after the first occurrence of the character Chr(-24144).
                    ' The next step cuts before Chr(-24143), so a term wrapped in that pair of
                    ' characters is isolated.
                    If abbrWordTerm.Contains(Chr(-24144)) Then
                        abbrWordTerm = abbrWordTerm.Substring(abbrWordTerm.IndexOf(Chr(-24144)) + 1)
                    End If

                    If abbrWordTerm.Contains(Chr(-24143)) Then
                        abbrWordTerm = abbrWordTerm.Substring(0, abbrWordTerm.IndexOf(Chr(-24143)))
                    End If

                    ' The same narrowing is done with double quotes: the term becomes the text
                    ' between the first two quote marks. For a match such as (이하 "법"이라 한다), the
                    ' first cut leaves 법"이라 한다) and the second leaves 법.
                    If abbrWordTerm.Contains("""") Then
                        abbrWordTerm = abbrWordTerm.Substring(abbrWordTerm.IndexOf(""""c) + 1)
                    End If
                    If abbrWordTerm.Contains("""") Then
                        abbrWordTerm = abbrWordTerm.Substring(0, abbrWordTerm.IndexOf(""""c))
                    End If

                    ' A match that reduces to nothing defines no term and is skipped; it is not
                    ' reported as a duplicate either.
                    If abbrWordTerm.Length > 0 Then
                        Dim maybeLawWord As String = ""
                        If contextContents.Contains(matches(i).Value) Then
                            ' Takes the text before the match in what remains of contextContents.
                            ' The consumed prefix is cut off at the end of each pass, so IndexOf
                            ' finds this match and not an earlier identical one.
                            Dim beforeString As String = contextContents.Substring(0, contextContents.IndexOf(matches(i).Value)).Trim()

                            ' If the preceding text ends with the closing brace of
                            ' BRACE_PAIR_SEP's first pair and an opening brace comes before it,
                            ' the value is the text between the last opening brace and the last
                            ' closing brace. That is the law name written right before the
                            ' definition.
                            If beforeString.Trim().EndsWith(BRACE_PAIR_SEP(0, 1)) AndAlso beforeString.Contains(BRACE_PAIR_SEP(0, 0)) AndAlso beforeString.LastIndexOf(BRACE_PAIR_SEP(0, 0)) < beforeString.LastIndexOf(BRACE_PAIR_SEP(0, 1)) Then
                                maybeLawWord = beforeString.Substring(beforeString.LastIndexOf(BRACE_PAIR_SEP(0, 0)) + 1, beforeString.LastIndexOf(BRACE_PAIR_SEP(0, 1)) - (beforeString.LastIndexOf(BRACE_PAIR_SEP(0, 0)) + 1))

                            ElseIf UtilString.hasMatches(beforeString.Trim(), PTTN_SAMELAW_ABBR_SUBLAW_INDEX) Then
                                maybeLawWord = UtilString.getFirstMatch(beforeString.Trim(), PTTN_SAMELAW_ABBR_SUBLAW_INDEX)
                            End If

                            ' Drops everything up to the end of this match, so the next match is
                            ' searched only in the rest of the text.
                            contextContents = contextContents.Substring(contextContents.IndexOf(matches(i).Value) + matches(i).Value.Length)

                        End If

                        ' Dictionary.Add throws on a repeated key, so a repeated term keeps its
                        ' first law name and is only reported through dupAbbrList.
                        If Not abbressiveWordDictionary.ContainsKey(abbrWordTerm) Then
                            abbressiveWordDictionary.Add(abbrWordTerm, maybeLawWord)
                        Else
                            If Not dupAbbrList Is Nothing Then
                                Dim errorData As New ErrorCollectData
                                dupAbbrList.Add(abbrWordTerm)
                            End If

                        End If
                    End If

                Next
            End If
        Catch ex1 As ThreadAbortException
        Catch ex2 As ThreadInterruptedException
        Catch ex As Exception
            Throw (ex)
        End Try
        Return abbressiveWordDictionary
    End Function

    ''' <summary>
    ''' Overload for a main view. It takes the view's ORI_DATA HWP data, lets the other overload
    ''' rebuild its hyperlinks and stores the result back. With a null view nothing happens and no
    ''' reference is resolved.
    ''' </summary>
    Public Sub setOtherLawHyperLink(ByVal MainViewData As View.LawViewMainLawData, ByRef contentsReferList As List(Of IndexReferData), checkError As Boolean, skipBlankLawName As Boolean, Optional fromRate As Integer = -1, Optional toRate As Integer = -1)
        If Not MainViewData Is Nothing Then
            MainLawData = MainViewData
        End If

        If Not MainViewData Is Nothing Then
            ' requestHwpData is passed ByRef, so after the call it holds the relinked document,
            ' which the next line writes back into the same ORI_DATA slot.
            Dim requestHwpData = MainViewData.LawViewLawSubUtil(Nothing, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.ORI_DATA).HwpData
            setOtherLawHyperLink(contentsReferList, MainViewData.LawTopType, MainViewData.LawName, checkError, skipBlankLawName, requestHwpData, fromRate, toRate)
            MainViewData.LawViewLawSubUtil(Nothing, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.ORI_DATA).HwpData = requestHwpData
        End If
    End Sub

    ''' <summary>
    ''' Resolves the law name of every reference through one KLAW_API_08 request and fills law_name,
    ''' ls_id, law_type, error_desc, has_error and is_exist. It adds error rows when checkError is
    ''' set. When requestHwpData is given, it replaces the links in that HWP data with links for the
    ''' references and returns the new data through the same argument. Without HWP data only the
    ''' reference entries change.
    ''' </summary>
    Public Sub setOtherLawHyperLink(ByRef contentsReferList As List(Of IndexReferData), law_type As String, std_ls_nm As String, checkError As Boolean, skipBlankLawName As Boolean, Optional ByRef requestHwpData As String = Nothing, Optional fromRate As Integer = -1, Optional toRate As Integer = -1)
        Dim bodyHwpCtrl = New FrameWork.HwpControl.LEHwpEdit
        Try

            If Not requestHwpData Is Nothing Then
                ' removeAllHyperlink is called before any link is set, so repeating the call does
                ' not stack links. If the service call then fails, the data written back carries
                ' none of the old links.
                bodyHwpCtrl.UtilHwp.SetData(requestHwpData, False)
                bodyHwpCtrl.UtilHwp.removeAllHyperlink()
            End If

            Dim referLawList As New List(Of String)
            Dim lawJarray As New JArray
            ' Builds the request list with one entry per distinct pair of law name and
            ' abbreviation type. A law referred to both as itself and through its decree is sent
            ' twice, while repeated references are sent once.
            For i = 0 To contentsReferList.Count - 1
                Dim referData = contentsReferList(i)
                Dim law_name_ori As String = referData.law_name_ori
                Dim abbr_lawType As String = referData.abbr_lawType
                ' Cuts a trailing parenthesised part from the name before sending, e.g. "A법(B)"
                ' becomes "A법". The same cut is repeated when results are matched back, so the
                ' keys agree.
                If law_name_ori.IndexOf(")") > 0 AndAlso law_name_ori.Trim.EndsWith(")") Then
                    law_name_ori = law_name_ori.Substring(0, law_name_ori.LastIndexOf("(")).Trim
                End If
                If Not referLawList.Contains(law_name_ori + "_" + abbr_lawType) Then
                    Dim lawData As New JObject
                    ' Values are encoded with UtilString.encodeBase, like every field sent to and
                    ' read from these services here.
                    lawData.Add("LS_NM", FrameWork.Com.UtilString.encodeBase(law_name_ori))
                    lawData.Add("ABBR_DESC", FrameWork.Com.UtilString.encodeBase(abbr_lawType))
                    lawJarray.Add(lawData)
                    referLawList.Add(law_name_ori + "_" + abbr_lawType)
                End If
            Next

            Dim LawIdWebhelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.KLAW_API_08_LAWNAME_TO_LINK_JOB, HttpWebHelper.HttpWebServerType.EYE_REST)
            ' The name of the law being edited gets the same trailing-parenthesis cut before it is
            ' sent as STD_LS_NM.
            If std_ls_nm.IndexOf(")") > 0 AndAlso std_ls_nm.Trim.EndsWith(")") Then
                std_ls_nm = std_ls_nm.Substring(0, std_ls_nm.LastIndexOf("(")).Trim
            End If
            LawIdWebhelper.WebParameter_Jobject.Add("LAW_TYPE", UtilString.encodeBase(law_type))
            LawIdWebhelper.WebParameter_Jobject.Add("STD_LS_NM", UtilString.encodeBase(std_ls_nm))
            LawIdWebhelper.WebParameter_Jobject.Add("LS_NM_LIST", lawJarray)
            Dim rtJson = LawIdWebhelper.HttpWebRequestJObject(UtilHttpWeb.HttpWebMethodType.POST, 100000)
            Dim nError As Integer = 0
            If Not rtJson Is Nothing Then
                ' Only a response with RESULT_STATUS "S" is used. With any other response, or
                ' none, the references keep their earlier values and nothing is linked.
                If rtJson.GetValue("RESULT_STATUS") = "S" Then
                    Dim resultCount As Integer = rtJson.GetValue("LIST1_COUNT")
                    Dim jArr As JToken = rtJson.GetValue("SEARCH_RESULT")
                    ' Walks the references from last to first. LIST1_COUNT gives how many
                    ' SEARCH_RESULT entries are read for each one.
                    For i = contentsReferList.Count - 1 To 0 Step -1
                        Dim referData = contentsReferList(i)
                        Dim isValid As Boolean = True
                        ' Skips an entry with the same list, paragraph, position and contents as
                        ' the one before it. Of a run of identical entries, only the first in list
                        ' order is resolved and linked.
                        If i > 0 Then
                            Dim referDataBefore = contentsReferList(i - 1)
                            If referData.list = referDataBefore.list AndAlso referData.para = referDataBefore.para AndAlso referData.pos = referDataBefore.pos AndAlso referData.contents = referDataBefore.contents Then
                                isValid = False
                            End If

                        End If
                        If Not isValid Then
                            Continue For
                        End If

                        ' Drops empty parentheses left in the index text before the link URL is
                        ' built from it.
                        referData.refer_index = referData.refer_index.Replace("()", "")
                        Dim retLawType As String = ""
                        Dim p_law_name As String = referData.law_name_ori

                        ' Every processed reference starts as "법령"; a non-blank LAW_LINK_TYPE
                        ' other than "법령" from the service replaces it below.
                        referData.law_type = "법령"
                        If fromRate > 0 Then
                            ' The value sent to LoadingHelper.ProgressBarPerformStep rises as i
                            ' falls. With fromRate 20, toRate 60 and four references, i = 3 gives
                            ' 20 + 1/4 × 40 = 30 and i = 0 gives 60. VB's / is floating division,
                            ' so the fraction is not truncated.
                            Dim currRate As Integer = CInt(fromRate + ((contentsReferList.Count - i) / contentsReferList.Count) * (toRate - fromRate))
                            LoadingHelper.ProgressBarPerformStep(currRate, "")
                        End If

                        ' Finds the service row for this reference by comparing LS_NM_ORI + "_" +
                        ' ABBR_DESC with the cut reference name + "_" + its abbr_lawType. The
                        ' first equal row is used and the search stops. Without a match the
                        ' reference keeps its earlier fields and is linked under law_name_ori.
                        For j = 0 To resultCount - 1
                            Dim ls_nm_ori = UtilString.decodeBase(jArr(j).Item("LS_NM_ORI"))
                            Dim abbr_lawType = UtilString.decodeBase(jArr(j).Item("ABBR_DESC"))
                            Dim refer_nm_ori As String = referData.law_name_ori
                            If refer_nm_ori.IndexOf(")") > 0 AndAlso refer_nm_ori.Trim.EndsWith(")") Then
                                refer_nm_ori = refer_nm_ori.Substring(0, refer_nm_ori.LastIndexOf("(")).Trim
                            End If
                            If (ls_nm_ori + "_" + abbr_lawType).Equals(refer_nm_ori + "_" + referData.abbr_lawType) Then
                                p_law_name = UtilString.decodeBase(jArr(j).Item("LS_NM"))

                                referData.law_name = UtilString.decodeBase(jArr(j).Item("LS_NM"))
                                Dim isExist = UtilString.decodeBase(jArr(j).Item("IS_EXIST"))
                                Dim hasError = UtilString.decodeBase(jArr(j).Item("HAS_ERROR"))
                                referData.ls_id = UtilString.decodeBase(jArr(j).Item("LS_ID"))
                                referData.error_desc = UtilString.decodeBase(jArr(j).Item("ERROR_DESC"))
                                retLawType = UtilString.decodeBase(jArr(j).Item("LAW_LINK_TYPE"))
                                If retLawType.Trim.Length > 0 And Not retLawType.Trim.Equals("법령") Then
                                    referData.law_type = retLawType
                                End If

                                ' HAS_ERROR "Y" marks the reference unless skipBlankLawName is set
                                ' and "띄어쓰기" appears in the error text at a position above zero.
                                ' This lets spacing-only errors be ignored.
                                If hasError = "Y" Then
                                    If Not (skipBlankLawName And referData.error_desc.IndexOf("띄어쓰기") > 0) Then
                                        referData.has_error = True
                                        ' Error rows are written only when checkError is set and a
                                        ' main view is known. nError numbers them from 1 within
                                        ' this call, and the linkage value is "type/name", or just
                                        ' the name when the service gave no type.
                                        If checkError And Not MainLawData Is Nothing Then
                                            nError += 1
                                            Dim linkageValue As String = ""
                                            If retLawType.Trim.Length > 0 Then
                                                linkageValue = retLawType + "/"
                                            End If
                                            linkageValue = linkageValue + referData.law_name
                                            MainLawData.LawViewLawDataList.AddRowItemInErrorList(ErrorType.Reference, nError, gv_viewTypeDesc, referData.request_index, referData.error_desc, referData.para, LawWorkDetType.ORI_DATA, True, linkageValue)
                                        End If
                                    End If
                                End If

                                ' is_exist is only ever set to False here, so an "N" from an
                                ' earlier call is not undone by a later "Y".
                                If isExist = "N" Then
                                    referData.is_exist = False
                                End If
                                Exit For
                            End If
                        Next

                        ' Linking needs the HWP data loaded at the top; without it the loop only
                        ' updates reference fields.
                        If Not requestHwpData Is Nothing Then
                            Dim parserList As New List(Of String)
                            Dim partTypeList As New List(Of LawPartType)

                            Dim p_index_desc As String = referData.refer_index
                            Dim p_contents As String = referData.contents

                            ' Only the first parsed item of the index goes into the URL, e.g.
                            ' "제3조" for "제3조제1항" if the parser splits it so.
                            Call IndexParser.PARSE_ITEM_FROM_ROW(p_index_desc, parserList, partTypeList)
                            If parserList.Count > 0 Then
                                p_index_desc = parserList(0)
                            End If
                            If retLawType.Trim.Length = 0 Then
                                retLawType = "법령"
                            End If

                            ' Strips a conjunction at the start or end of the reference text, so
                            ' the link covers only the reference itself.
                            p_contents = UtilString.removeMatches(p_contents, "(^(" + PTTN_CTXT_INDX_CONJECTION + ")|(" + PTTN_CTXT_INDX_CONJECTION + ")$)")
                            Dim linkageUrl As String = UtilHttpWeb.getKlawVewLinkUrl(p_law_name, p_index_desc, retLawType)
                            ' Puts the caret one character before the recorded position in the
                            ' recorded list and paragraph; setLawLink links text from there.
                            bodyHwpCtrl.UtilHwp.MovePos(referData.list, referData.para, referData.pos - 1)

                            ' When the text has a parenthesised part at its end, the part before
                            ' "(" and the part after the position UtilString.indexOf returns are
                            ' linked separately, leaving the parenthesised words unlinked. The
                            ' whole text is linked only when both parts are empty.
                            If p_contents.IndexOf("(") >= 0 And p_contents.EndsWith(")") Then
                                Dim arrCont() As String = {p_contents.Substring(0, p_contents.IndexOf("(")).Trim, p_contents.Substring(UtilString.indexOf(p_contents, ")", "(") + 1).Trim}
                                If arrCont(0).Length = 0 And arrCont(1).Length = 0 Then
                                    setLawLink(bodyHwpCtrl, contentsReferList, p_contents, linkageUrl)
                                Else
                                    If arrCont(0).Length > 0 Then
                                        setLawLink(bodyHwpCtrl, contentsReferList, arrCont(0), linkageUrl)
                                    End If
                                    If arrCont(1).Length > 0 Then
                                        setLawLink(bodyHwpCtrl, contentsReferList, arrCont(1), linkageUrl)
                                    End If
                                End If
                            Else
                                setLawLink(bodyHwpCtrl, contentsReferList, p_contents, linkageUrl)
                            End If

                        End If

                    Next

                End If
            End If

            ' Hands the edited document back through the ByRef argument; the temporary editor is
            ' disposed in Finally either way.
            If Not requestHwpData Is Nothing Then
                requestHwpData = bodyHwpCtrl.UtilHwp.GetData(False)
            End If

        Catch ex1 As ThreadAbortException
        Catch ex2 As ThreadInterruptedException
        Catch ex As Exception
            Throw (ex)
        Finally
            bodyHwpCtrl.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Puts a hyperlink on linkage_str in the paragraph at the caret. It first counts the
    ''' occurrences of linkage_str after masking other references whose text contains it, then links
    ''' once or, for several occurrences, links repeatedly while moving the caret past each one.
    ''' Example: in "제1조 및 제1조제2항" with linkage_str "제1조" and a reference "제1조제2항" in the list, that
    ''' reference becomes "@", the count is 1, and one link is made.
    ''' </summary>
    Public Sub setLawLink(bodyHwpCtrl As FrameWork.HwpControl.LEHwpEdit, contentsReferList As List(Of IndexReferData), linkage_str As String, linkage_url As String)

        Try

            Dim bodyContents As String = bodyHwpCtrl.UtilHwp.GetParaText
            Dim request_index As String

            For i = 0 To contentsReferList.Count - 1
                Dim referData = contentsReferList(i)
                request_index = referData.contents
                ' Gives each reference's text the same conjunction stripping and parenthesis cut
                ' that setOtherLawHyperLink applied, so equal references compare equal with
                ' linkage_str.
                Dim base_contents As String = UtilString.removeMatches(request_index, "(^(" + PTTN_CTXT_INDX_CONJECTION + ")|(" + PTTN_CTXT_INDX_CONJECTION + ")$)")
                If base_contents.IndexOf("(") >= 0 And UtilString.indexOf(base_contents, ")", "(") >= 0 Then
                    base_contents = base_contents.Substring(0, base_contents.IndexOf("(")).Trim
                End If
                ' Masks only longer references that contain linkage_str. A reference equal to it
                ' stays, since those occurrences are the ones to link.
                If Not base_contents.Equals(linkage_str) Then
                    If base_contents.IndexOf(linkage_str) >= 0 Then
                        bodyContents = bodyContents.Replace(base_contents, "@")
                    End If
                End If

            Next

            ' The count comes from the masked copy; the paragraph itself is not changed.
            Dim linkageCount As Integer = UtilString.containCount(bodyContents, linkage_str)
            If linkageCount <= 1 Then
                bodyHwpCtrl.UtilHwp.setHyperLink(linkage_str, linkage_url)
            Else

                ' After each setHyperLink, moves the caret forward by linkage_str's length so the
                ' next call starts past the occurrence just linked.
                For i = 0 To linkageCount - 1
                    bodyHwpCtrl.UtilHwp.setHyperLink(linkage_str, linkage_url)

                    Dim p_list As Integer : Dim p_para As Integer : Dim p_pos As Integer
                    bodyHwpCtrl.UtilHwp.GetPos(p_list, p_para, p_pos)
                    bodyHwpCtrl.UtilHwp.SetPos(p_list, p_para, p_pos + linkage_str.Length)

                Next

                Return

            End If

        Catch ex1 As ThreadAbortException
        Catch ex2 As ThreadInterruptedException
        Catch ex As Exception
            Throw (ex)

        End Try
    End Sub

    ''' <summary>
    ''' Checks every reference against the current law. With checkRevision set, a reference whose
    ''' index a revision command deletes, fully revises or moves gets a "종전의 …" message instead.
    ''' Otherwise, 별표 and 별지 references are looked up among the attachments and the rest in the body
    ''' part tree, and DELETE or OMIT results become error rows. MainLawData must be set. Exceptions
    ''' go to UtilLog.DateLog and MessageHelper.openMessageBox instead of being thrown.
    ''' </summary>
    Public Sub checkCurrntLawIndexError(bodyIndexPartList As List(Of LawPart), atFmAttachList As List(Of View.LawViewMainLawDataSub), ByRef indexReferList As List(Of IndexReferData), RevRartCommandDataList As List(Of RevRartCommandData), checkRevision As Boolean, Optional fromRate As Integer = -1, Optional toRate As Integer = -1)
        Try
            Dim nError As Integer = 0
            Dim appendJosaTransPair = RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR
            For i As Integer = 0 To indexReferList.Count - 1
                Dim referData = indexReferList(i)
                If fromRate > 0 Then
                    ' Here i rises from 0, so the value runs from fromRate up to just below
                    ' toRate.
                    Dim currRate As Integer = CInt(fromRate + (i / indexReferList.Count) * (toRate - fromRate))
                    LoadingHelper.ProgressBarPerformStep(currRate)
                End If

                '부칙 유형에서 개정명령 기준으로 자신의 indexExpression와 다른 표현으로 존재하거나
                '개정문으로 인해서 존재하지 않는 경우에는 검증 제외
                Dim isExistReferData As Boolean = False
                ' A reference listed among a command's original indices with type DEL_REVT,
                ' FULL_REVT or MVNW_REVT counts as handled even when no message results, e.g. a
                ' full revision whose area is not PART. Such a reference skips the existence check
                ' below.
                If checkRevision AndAlso Not RevRartCommandDataList Is Nothing Then
                    For Each curr_DTO As RevRartCommandData In RevRartCommandDataList

                        If Not curr_DTO.m_indx_desc_ori_list Is Nothing AndAlso curr_DTO.m_indx_desc_ori_list.Count > 0 AndAlso
                            curr_DTO.m_indx_desc_ori_list.Contains(referData.refer_index) AndAlso
                            (curr_DTO.m_rev_type = LawRevPartType.DEL_REVT Or curr_DTO.m_rev_type = LawRevPartType.FULL_REVT Or curr_DTO.m_rev_type = LawRevPartType.MVNW_REVT) Then

                            isExistReferData = True
                            Dim checkErrorExp As String = ""
                            ' Deletion and full revision give a message only when the revision
                            ' area is PART.
                            If curr_DTO.m_rev_type = LawRevPartType.FULL_REVT AndAlso curr_DTO.m_rev_area = LawRevPartArea.PART Then
                                checkErrorExp = "전부개정"
                            ElseIf curr_DTO.m_rev_type = LawRevPartType.DEL_REVT AndAlso curr_DTO.m_rev_area = LawRevPartArea.PART Then
                                checkErrorExp = "삭제"
                            ElseIf curr_DTO.m_rev_type = LawRevPartType.MVNW_REVT Then
                                Dim move_new_index_desc As String = ""
                                '이동 후 인덱스 찾기
                                For j = 0 To curr_DTO.m_indx_desc_ori_list.Count - 1
                                    If curr_DTO.m_indx_desc_ori_list(j).Equals(referData.refer_index) Then
                                        If curr_DTO.m_indx_desc_rev_list.Count > j Then
                                            move_new_index_desc = curr_DTO.m_indx_desc_rev_list(j)
                                        End If
                                        Exit For
                                    End If
                                Next

                                If move_new_index_desc.Length > 0 Then
                                    ' UtilString.getPostPosition picks the particle after the new
                                    ' index, so the text reads "<new index><particle> 이동".
                                    checkErrorExp = move_new_index_desc + UtilString.getPostPosition(move_new_index_desc, appendJosaTransPair, 4) + " 이동"
                                Else
                                    checkErrorExp = "로 이동"
                                End If
                            End If

                            If checkErrorExp.Trim().Length > 0 Then
                                '오류 기술 문구 생성
                                Dim errorExp As String = String.Format("종전의 {0} {1}되었습니다.", referData.refer_index + UtilString.getPostPosition(referData.refer_index, appendJosaTransPair, 1), checkErrorExp)
                                nError += 1
                                referData.has_error = True
                                referData.error_desc = errorExp
                                MainLawData.LawViewLawDataList.AddRowItemInErrorList(ErrorType.INPROPER_ORDER_MSG, nError, gv_viewTypeDesc, referData.request_index, errorExp,
                                                                                     referData.para, LawWorkDetType.ORI_DATA, True)
                            End If
                        End If
                    Next
                End If

                If isExistReferData = False Then
                    Dim errorExp = "" '오류 기술 문구 생성
                    Dim checkIndexDesc = referData.refer_index
                    Dim retType As ReferLawReturnType = ReferLawReturnType.HAS
                    ' Checks attachment references (starting with "별표" or "별지") against the
                    ' attachment list. All others are parsed into items with their level types and
                    ' searched in the body tree.
                    If (referData.refer_index.Trim.StartsWith("별표") Or referData.refer_index.Trim.StartsWith("별지")) Then
                        retType = hasReferAtFmIndex(atFmAttachList, referData.refer_index)
                    Else
                        Dim indexList As New List(Of String)
                        Dim partTypeList As New List(Of LawPartType)
                        Call IndexParser.PARSE_ITEM_FROM_ROW(referData.refer_index, indexList, partTypeList)
                        ' For the message, a reference that starts with the index of its own part
                        ' is shortened. Request "제3조" with reference "제3조제2항" gives "제2항"; if
                        ' nothing remains, the last parsed item is used.
                        If checkIndexDesc.StartsWith(referData.request_index) Then
                            checkIndexDesc = checkIndexDesc.Replace(referData.request_index, "")
                            If checkIndexDesc.Trim.Length = 0 AndAlso indexList.Count > 0 Then
                                checkIndexDesc = indexList(indexList.Count - 1)
                            End If
                        End If
                        ' hasReferBodyIndex consumes indexList and partTypeList as it descends,
                        ' which is why both lists are built fresh for each reference.
                        retType = hasReferBodyIndex(bodyIndexPartList, indexList, partTypeList)
                        ' A reference made only of one item that is no index (NULL, as PARSE_ITEM_FROM_ROW gives it:
                        ' "조례") that is not found is still treated as present.
                        If retType = ReferLawReturnType.OMIT AndAlso partTypeList.Count = 1 AndAlso partTypeList(0) = LawPartType.NULL Then
                            retType = ReferLawReturnType.HAS
                        End If
                    End If

                    ' DELETE reads "삭제 되었습니다." and OMIT reads "존재하지 않습니다."; HAS adds nothing.
                    If retType = ReferLawReturnType.DELETE Or retType = ReferLawReturnType.OMIT Then
                        Dim deleteExpression As String = "삭제 되었습니다."
                        If retType = ReferLawReturnType.OMIT Then
                            deleteExpression = "존재하지 않습니다."
                        End If
                        errorExp = String.Format("{0} {1}", checkIndexDesc + UtilString.getPostPosition(checkIndexDesc, appendJosaTransPair, 1), deleteExpression)
                        ' When a missing attachment's index parses into more than one item, the
                        ' message names its first item and asks the user to check the full index.
                        If retType = ReferLawReturnType.OMIT And (referData.refer_index.StartsWith("별표") Or referData.refer_index.StartsWith("별지")) Then
                            Dim indexList As New List(Of String)
                            Dim partTypeList As New List(Of LawPartType)
                            Call IndexParser.PARSE_ITEM_FROM_ROW(referData.refer_index, indexList, partTypeList)

                            If indexList.Count > 1 Then
                                errorExp = String.Format("[{0}]{1} {2} ""{3}"" {4}", indexList(0), UtilString.getPostPosition(indexList(0), appendJosaTransPair, 2), "존재, ", referData.refer_index, " 존재여부를 확인하시기 바랍니다.")
                            End If
                        End If

                        ' Also stores the error on the reference, so checkOtherLawIndexError skips
                        ' it later.
                        referData.has_error = True
                        referData.error_desc = errorExp
                        nError += 1
                        MainLawData.LawViewLawDataList.AddRowItemInErrorList(ErrorType.INPROPER_ORDER_MSG, nError, gv_viewTypeDesc, referData.request_index, errorExp, referData.para, LawWorkDetType.ORI_DATA, True)
                    End If

                End If

            Next
        Catch ex1 As ThreadAbortException
        Catch ex2 As ThreadInterruptedException
        Catch ex As Exception
            ' References checked before an exception keep their marks; the rest are left
            ' unchecked.
            Call UtilLog.DateLog(ex)
            MessageHelper.openMessageBox(RError.ERR0001, ex)
        End Try
    End Sub

    ''' <summary>
    ''' For each distinct law (law_name_ori, an abbreviation's law_name) among references that exist, have no error and have a
    ''' non-blank index, sends every index that refers to the same resolved law to the
    ''' sub-article check service, and marks targets reported deleted ("D") or missing ("N"). It
    ''' relies on is_exist, has_error, law_name, ls_id and law_type as setOtherLawHyperLink
    ''' fills them. Errors are logged and shown, not thrown.
    ''' </summary>
    Public Sub checkOtherLawIndexError(ByRef contentsReferList As List(Of IndexReferData), checkError As Boolean, Optional fromRate As Integer = -1, Optional toRate As Integer = -1)
        Dim nError As Integer = 0

        Try
            Dim rtJson As JObject = New JObject
            ' Laws already sent. Each law gets one request, made at its first qualifying
            ' reference.
            Dim lawNameDone As New List(Of String)
            For i = 0 To contentsReferList.Count - 1
                Dim referData = contentsReferList(i)
                ' References that failed an earlier check do not open a request. They can still be
                ' included in another reference's batch below, which does not test these flags.
                If Not referData.is_exist Then
                    Continue For
                End If
                If referData.has_error Then
                    Continue For
                End If
                If referData.refer_index.Trim.Length = 0 Then
                    Continue For
                End If
                ' A law is done under the name its request gathers by below: an abbreviation's resolved name
                ' ("같은 법 시행령" after 「X법」 is X법 시행령), so it is not taken for the law named before it.
                Dim law_nm_done As String = If(referData.abbr_lawType.Length > 0 And referData.law_name.Length > 0, referData.law_name, referData.law_name_ori)
                If lawNameDone.Contains(law_nm_done) Then
                    Continue For
                End If
                lawNameDone.Add(law_nm_done)
                If fromRate > 0 Then
                    Dim currRate As Integer = CInt(fromRate + (i / contentsReferList.Count) * (toRate - fromRate))
                    LoadingHelper.ProgressBarPerformStep(currRate)
                End If

                ' Link type used for both the request and the links in error rows; it is "법령"
                ' unless setOtherLawHyperLink stored another type.
                Dim retLawType As String = "법령"
                If referData.law_type.Trim.Length > 0 And Not referData.law_type.Trim.Equals("법령") Then
                    retLawType = referData.law_type
                End If

                Dim jArr As New JArray
                Dim error_data As New List(Of String)
                ' Gathers the index of every reference from this one onward whose law matches this
                ' reference's law. The law is taken as law_name for an abbreviation with a
                ' resolved name, and as law_name_ori otherwise. Earlier references were already
                ' handled or belong to another law.
                For j = i To contentsReferList.Count - 1
                    Dim refer_j = contentsReferList(j)
                    Dim law_nm_02 As String = refer_j.law_name_ori
                    Dim law_nm_01 As String = referData.law_name_ori
                    If refer_j.abbr_lawType.Length > 0 And refer_j.law_name.Length > 0 Then
                        law_nm_02 = refer_j.law_name
                    End If
                    If referData.abbr_lawType.Length > 0 And referData.law_name.Length > 0 Then
                        law_nm_01 = referData.law_name
                    End If
                    If law_nm_02 = law_nm_01 Then
                        jArr.Add(FrameWork.Com.UtilString.encodeBase(refer_j.refer_index))
                        error_data.Add(refer_j.refer_index.Trim)
                    End If
                Next

                If jArr.Count > 0 Then
                    ' The request names the law as written, and the resolved law_name is used only
                    ' when no written name exists. LS_ID comes from setOtherLawHyperLink.
                    Dim law_name As String = referData.law_name_ori
                    If law_name.Length = 0 Then
                        law_name = referData.law_name
                    End If
                    Dim lawIdWebhelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.KLAW_API_53_SUB_JO_CHECK_JOB, HttpWebHelper.HttpWebServerType.EYE_REST)
                    lawIdWebhelper.WebParameter_Jobject.Add("LAW_TYPE", UtilString.encodeBase(retLawType))
                    lawIdWebhelper.WebParameter_Jobject.Add("LS_NM", UtilString.encodeBase(law_name))
                    lawIdWebhelper.WebParameter_Jobject.Add("LS_ID", UtilString.encodeBase(referData.ls_id))
                    lawIdWebhelper.WebParameter_Jobject.Add("REF_JO", jArr)

                    ' One POST per law, with REF_JO holding every gathered index.
                    rtJson = lawIdWebhelper.HttpWebRequestJObject(UtilHttpWeb.HttpWebMethodType.POST, 100000)
                    If Not rtJson Is Nothing Then
                        If rtJson.GetValue("RESULT_STATUS") = "S" Then
                            Dim resultCount As Integer = rtJson.GetValue("LIST1_COUNT")
                            Dim jArr2 As JArray = CType(rtJson.GetValue("SEARCH_RESULT"), JArray)
                            For j = 0 To resultCount - 1
                                ' HAS_CONTENTS is read only for a non-blank REF_JO; a blank one
                                ' keeps "Y" and marks nothing.
                                Dim refer_j As String = UtilString.decodeBase(jArr2(j)("REF_JO"))
                                Dim hasContents As String = "Y"
                                Dim revHistycontens As String = ""
                                If refer_j.Length > 0 Then
                                    hasContents = UtilString.decodeBase(jArr2(j)("HAS_CONTENTS"))
                                    ' Splits a value like "D-<history>" into the status "D" and
                                    ' the history text after the first "-". A "-" in first place
                                    ' is not treated as a separator.
                                    If hasContents.IndexOf("-") > 0 Then
                                        revHistycontens = hasContents.Substring(hasContents.IndexOf("-") + 1)
                                        hasContents = hasContents.Substring(0, hasContents.IndexOf("-"))
                                    End If
                                End If

                                ' Applies this result to the references from i onward that the
                                ' condition below selects.
                                For z = i To contentsReferList.Count - 1
                                    Dim referData_z = contentsReferList(z)
                                    If (referData_z.law_name_ori = referData.law_name_ori Or
                                        referData_z.law_name.Trim.Length > 0 And referData_z.law_name = referData.law_name) AndAlso
                                        referData.refer_index.Trim().Length > 0 AndAlso refer_j.Equals(referData_z.refer_index) Then
                                        refer_j = refer_j.Replace("()", "")
                                        Dim law_nm As String = referData_z.law_name_ori
                                        ' Messages and links use the resolved law name when there
                                        ' is one, and the written one otherwise.
                                        If referData_z.law_name.Length > 0 Then
                                            law_nm = referData_z.law_name
                                        End If

                                        If hasContents.Length > 0 Then
                                            Dim tabLink As String = ""
                                            ' Attachment indices (starting with "별") link as
                                            ' "<type>별표서식/(<law>,<index>)" and others as
                                            ' "<type>/<law>/<index>". For example, "법령", "A법" and
                                            ' "제3조" give "법령/A법/제3조".
                                            If refer_j.StartsWith("별") Then
                                                If retLawType.Trim.Length > 0 Then
                                                    tabLink = retLawType + "별표서식/"
                                                End If
                                                tabLink = tabLink + "(" + law_nm + "," + refer_j + ")"
                                            Else
                                                If retLawType.Trim.Length > 0 Then
                                                    tabLink = retLawType + "/"
                                                End If
                                                tabLink = tabLink + law_nm + "/" + refer_j
                                            End If
                                            ' Revision-history text marks the reference as moved.
                                            ' The first date REVISION_HISTORY_DATE_PATTERN finds
                                            ' is stored, reformatted with "yyyy. M. d.".
                                            If revHistycontens.Trim.Length > 0 Then
                                                referData_z.is_moved = True
                                                Dim pttnList As MatchCollection = Regex.Matches(revHistycontens, REVISION_HISTORY_DATE_PATTERN)
                                                If pttnList.Count > 0 Then
                                                    referData_z.rev_hist_ymd = UtilString.fixDateFormat(pttnList(0).Value, "yyyy. M. d.")
                                                End If
                                            End If

                                            ' Wraps the law name in 「」 for the message text only.
                                            If law_nm.Trim.Length > 0 Then
                                                law_nm = "「" + law_nm + "」"
                                            End If

                                            ' Status "D" marks a deleted target, and "N" marks a
                                            ' missing one and also clears is_exist. Any other
                                            ' status leaves the reference as it is. Rows are added
                                            ' only when checkError is set and a main view is
                                            ' known.
                                            If hasContents.Equals("D") Then '삭제
                                                referData_z.has_error = True
                                                referData_z.error_desc = String.Format("{0}{1}{2} 삭제 되었습니다.", law_nm, refer_j, UtilString.getPostPosition(refer_j))
                                                If checkError And Not MainLawData Is Nothing Then
                                                    nError += 1
                                                    MainLawData.LawViewLawDataList.AddRowItemInErrorList(ErrorType.INPROPER_ORDER_MSG, nError, gv_viewTypeDesc, referData_z.request_index, referData_z.error_desc,
                                                                                                         referData_z.para, LawWorkDetType.ORI_DATA, True, tabLink)
                                                End If

                                            ElseIf hasContents.Equals("N") Then '존재하지 않음
                                                referData_z.is_exist = False
                                                referData_z.has_error = True
                                                referData_z.error_desc = String.Format("{0}{1}{2} 존재하지 않습니다.", law_nm, refer_j, UtilString.getPostPosition(refer_j))
                                                If checkError And Not MainLawData Is Nothing Then
                                                    nError += 1
                                                    MainLawData.LawViewLawDataList.AddRowItemInErrorList(ErrorType.INPROPER_ORDER_MSG, nError, gv_viewTypeDesc, referData_z.request_index, referData_z.error_desc,
                                                                                                         referData_z.para, LawWorkDetType.ORI_DATA, True, tabLink)
                                                End If
                                            End If
                                        End If
                                    End If
                                Next
                            Next
                        End If
                    End If
                End If

            Next
        Catch ex1 As ThreadAbortException
        Catch ex2 As ThreadInterruptedException
        Catch ex As Exception
            ' References processed before an exception keep their marks; the exception is reported
            ' rather than thrown.
            Call UtilLog.DateLog(ex)
            MessageHelper.openMessageBox(RError.ERR0001, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Normalises one reference text before it is stored, working through its ByRef arguments. It
    ''' strips a leading subordinate-law word and expands a leading defined abbreviation into
    ''' lawName. It resolves a same-law phrase to the latest other-law reference before stPos,
    ''' setting abbr_lawType for a decree or rule. It completes a fragment that starts or ends with
    ''' a conjunction from an earlier reference, and finally takes a braced law name out of the
    ''' text. Interrupt exceptions stop it quietly; others are rethrown.
    ''' </summary>
    Public Sub refineReferValue(indexReferList As List(Of IndexReferData), abbressiveWordDictionary As Dictionary(Of String, String), ByRef referValue As String, ByRef lawName As String, stPos As Integer, ByRef abbr_lawType As String)

        Dim sublawAbbrExpresionPattern As Regex = New Regex("^(" + PatternDefined.PTTN_CTXT_INDX_SUBLAW_ABBR + ")")
        Dim samelawAbbrExpresionPattern As Regex = New Regex("^(" + PatternDefined.PTTN_CTXT_SAMELAW_ABBR + ")")
        Dim contibuousExpresionPattern_last As Regex = New Regex("(" + PatternDefined.PTTN_CTXT_INDX_CONJECTION + ")$")
        Dim contibuousExpresionPattern_first As Regex = New Regex("^(" + PatternDefined.PTTN_CTXT_INDX_CONJECTION + ")")
        Try
            ' Index of the earlier reference used to complete conjunction fragments. It is the
            ' last entry unless a same-law phrase finds an other-law reference, and it is clamped
            ' to 0 for an empty list.
            Dim sublawAbbrIndex As Integer = indexReferList.Count - 1
            If sublawAbbrExpresionPattern.IsMatch(referValue) Then
                For Each matchItem As Match In sublawAbbrExpresionPattern.Matches(referValue)

                    ' A subordinate-law word that is a defined abbreviation with a non-empty law
                    ' name sets lawName. Either way the word is removed from the text.
                    If abbressiveWordDictionary.ContainsKey(matchItem.Value) Then
                        Dim maybeLawWord As String = abbressiveWordDictionary(matchItem.Value)
                        If maybeLawWord.Length > 0 Then
                            lawName = maybeLawWord
                        End If
                    End If
                    referValue = referValue.Replace(matchItem.Value, "").Trim()
                Next
            End If

            For Each abbrWord As String In abbressiveWordDictionary.Keys
                Dim abbrValue As String = abbressiveWordDictionary(abbrWord)
                If Not abbrValue Is Nothing AndAlso abbrValue.Trim.Length > 0 Then
                    ' An abbreviation with a law name that starts the text, followed by a space,
                    ' is replaced. With {"법": "A법"}, "법 제3조" gives lawName "A법" and referValue
                    ' "제3조", while the bare text "법" is left alone. Several keys can apply one
                    ' after another.
                    If referValue.IndexOf(abbrWord + " ") = 0 Then
                        If Not referValue.Trim.Equals((abbrWord).Trim) Then
                            lawName = abbrValue.Trim
                            referValue = UtilString.ReplaceFirst(referValue, abbrWord.Trim, "", 0).Trim
                        End If

                    End If
                End If
            Next
            If samelawAbbrExpresionPattern.IsMatch(referValue) Then
                Dim law_name As String = ""
                ' Searches backwards for the latest other-law reference that starts before stPos.
                ' If none exists the found name stays empty, and the match below still sets
                ' lawName to it.
                For i = indexReferList.Count - 1 To 0 Step -1
                    If indexReferList(i).type = IndexReferData.ReferLawType.LAW And indexReferList(i).pos < stPos Then
                        law_name = indexReferList(i).law_name_ori
                        sublawAbbrIndex = i
                        Exit For
                    End If
                Next

                For Each matchItem As Match In samelawAbbrExpresionPattern.Matches(referValue)
                    lawName = law_name
                    ' Uses only the first match. A decree ending sets abbr_lawType "영", a rule
                    ' ending sets "시행규칙", and a law ending leaves abbr_lawType unchanged. In every
                    ' case lawName becomes the found name and the phrase is removed.
                    If matchItem.Value.Trim.EndsWith("시행령") Or matchItem.Value.Trim.EndsWith("施行令") Then
                        abbr_lawType = "영"
                        lawName = law_name
                    ElseIf matchItem.Value.Trim.EndsWith("시행규칙") Or matchItem.Value.Trim.EndsWith("施行規則") Then
                        abbr_lawType = "시행규칙"
                        lawName = law_name
                    ElseIf matchItem.Value.Trim.EndsWith("법") Or matchItem.Value.Trim.EndsWith("法") Then
                        '법자신 처리
                    End If
                    referValue = referValue.Replace(matchItem.Value, "").Trim()
                    Exit For
                Next
            End If

            If sublawAbbrIndex < 0 Then
                sublawAbbrIndex = 0
            End If

            If contibuousExpresionPattern_first.IsMatch(referValue) Or contibuousExpresionPattern_last.IsMatch(referValue) Then
                For Each matchItem As Match In contibuousExpresionPattern_first.Matches(referValue)
                    referValue = referValue.Replace(matchItem.Value, "").Trim()
                    ' With no entry at sublawAbbrIndex there is no earlier reference, so the
                    ' fragment is only stripped, not completed.
                    If indexReferList.Count <= sublawAbbrIndex Then Exit For
                    ' IndexParser.FULL_ITEM_DESC_BY_BEF completes the stripped fragment from the
                    ' earlier reference's index; each of the two patterns is applied at most once.
                    referValue = IndexParser.FULL_ITEM_DESC_BY_BEF(referValue, indexReferList(sublawAbbrIndex).refer_index)
                    Exit For
                Next
                For Each matchItem As Match In contibuousExpresionPattern_last.Matches(referValue)
                    referValue = referValue.Replace(matchItem.Value, "").Trim()
                    If indexReferList.Count <= sublawAbbrIndex Then Exit For
                    referValue = IndexParser.FULL_ITEM_DESC_BY_BEF(referValue, indexReferList(sublawAbbrIndex).refer_index)
                    Exit For
                Next
            End If

            ' A braced law name inside the text becomes lawName, overriding any name found above,
            ' and only the text after the closing brace is kept. The opening brace must come
            ' before the first closing one.
            If referValue.Trim().Contains(BRACE_PAIR_SEP(0, 1)) And referValue.Contains(BRACE_PAIR_SEP(0, 0)) Then
                If referValue.IndexOf(BRACE_PAIR_SEP(0, 0)) < referValue.IndexOf(BRACE_PAIR_SEP(0, 1)) Then
                    lawName = referValue.Substring(referValue.IndexOf(BRACE_PAIR_SEP(0, 0)) + 1, referValue.IndexOf(BRACE_PAIR_SEP(0, 1)) - referValue.IndexOf(BRACE_PAIR_SEP(0, 0)) - 1)
                    referValue = referValue.Substring(referValue.IndexOf(BRACE_PAIR_SEP(0, 1)) + 1).Trim
                End If
            End If

        Catch tie As ThreadInterruptedException
        Catch tae As ThreadAbortException
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adds the references a range expression implies. When the current text ends with a
    ''' conjunction, or starts with one within the same part, it inherits the previous law name and
    ''' type. If the text also starts with "부터" or "내지", it adds an entry for each item strictly
    ''' between the previous reference and the current one, provided their last items share a level.
    ''' The caller adds the current reference itself afterwards. lawName_current and referLawType
    ''' change through ByRef.
    ''' </summary>
    Public Sub updateLinearIndex(ByRef indexReferList As List(Of IndexReferData), indexDesc_current As String, indexDesc_last As String, referValue_valid As String, referValue_current As String, referValue_lastValid As String, nList As Integer, nPara As Integer, nPos As Integer, ByRef referLawType As IndexReferData.ReferLawType, ByRef lawName_current As String, lawName_last As String)
        Dim contibuousExpresionPattern_last As Regex = New Regex("(" + PatternDefined.PTTN_CTXT_INDX_CONJECTION + ")$")

        Dim contibuousExpresionPattern_first As Regex = New Regex("^(" + PatternDefined.PTTN_CTXT_INDX_CONJECTION + ")")
        Dim indexExpressionList_valud As New List(Of String)
        Dim partTypeList_valid As New List(Of LawPartType)
        Dim partTypeList_lastValid As New List(Of LawPartType)
        Dim indexExpressionList_lastVailid As New List(Of String)

        If contibuousExpresionPattern_last.IsMatch(referValue_current) Or (indexDesc_last = indexDesc_current AndAlso contibuousExpresionPattern_first.IsMatch(referValue_current)) Then

            ' The law name carries over, so a list or range continued from an other-law reference
            ' stays with that law; referLawType follows the name.
            lawName_current = lawName_last

            If lawName_current.Trim.Length > 0 Then
                referLawType = IndexReferData.ReferLawType.LAW
            Else
                referLawType = IndexReferData.ReferLawType.THIS
            End If

            If referValue_current.StartsWith("부터") Or referValue_current.StartsWith("내지") Then
                '현재 부터/내지만 가진 경우 뒤에 항목만 존재하는 경우
                Call IndexParser.PARSE_ITEM_FROM_ROW(referValue_lastValid, indexExpressionList_lastVailid, partTypeList_lastValid)
                Call IndexParser.PARSE_ITEM_FROM_ROW(referValue_valid, indexExpressionList_valud, partTypeList_valid)

                ' Both ends must end with items of the same level type; the range is filled only
                ' at that level.
                If partTypeList_lastValid.Count > 0 AndAlso partTypeList_lastValid(partTypeList_lastValid.Count - 1) = partTypeList_valid(partTypeList_valid.Count - 1) Then

                    Dim indexExpression_last As String = indexExpressionList_lastVailid(indexExpressionList_lastVailid.Count - 1)
                    Dim indexExpression_current As String = indexExpressionList_valud(indexExpressionList_valud.Count - 1)
                    Dim partType As LawPartType = partTypeList_valid(partTypeList_valid.Count - 1)
                    Dim mno_from As Integer, mno_to As Integer, sno_from As Integer, sno_to As Integer
                    ' IndexParser.ITEM_NO splits each end into a main number and a sub-number,
                    ' e.g. 3 and 2 for "제3조의2" if the parser reads it so.
                    Call IndexParser.ITEM_NO(indexExpression_last, partType, mno_from, sno_from)
                    Call IndexParser.ITEM_NO(indexExpression_current, partType, mno_to, sno_to)

                    Dim localIndexExp As New List(Of String)
                    Dim currIndexExpress As String = ""
                    ' Same main number: only the sub-numbers between the ends are added, e.g. from
                    ' 3/2 to 3/5 gives 3/3 and 3/4.
                    If mno_from = mno_to Then
                        For k = sno_from + 1 To sno_to - 1
                            currIndexExpress = IndexParser.getIndexDesc(partType, mno_from, k)
                            If currIndexExpress.Length > 0 Then
                                localIndexExp.Add(currIndexExpress)
                            End If

                        Next
                    Else

                        ' Different main numbers: each following main number up to the end's is
                        ' added, except the end's own when it has no sub-number. From "제3조" to
                        ' "제6조" (sub-number 0) this gives 4 and 5. From 3 to 5/3 it gives 4 and 5,
                        ' and the loop below adds 5/2.
                        For l = mno_from + 1 To mno_to
                            If sno_to = 0 And l = mno_to Then
                                Exit For
                            End If
                            currIndexExpress = IndexParser.getIndexDesc(partType, l, 0)
                            If currIndexExpress.Length > 0 Then
                                localIndexExp.Add(currIndexExpress)
                            End If

                        Next
                        If sno_to > 0 Then
                            ' Sub-numbers of the end's main number are added from 2 up to one
                            ' below the end's sub-number.
                            For k = 2 To sno_to - 1
                                currIndexExpress = IndexParser.getIndexDesc(partType, mno_to, k)
                                If currIndexExpress.Length > 0 Then
                                    localIndexExp.Add(currIndexExpress)
                                End If
                            Next
                        End If
                    End If

                    '최종 처리
                    If localIndexExp.Count > 0 Then
                        ' New entries reuse the higher levels of the range's start. With "제2조제3항"
                        ' and last item "제3항" the base is "제2조", so an added "제4항" becomes
                        ' "제2조제4항".
                        Dim referValue_base = referValue_lastValid.Replace(indexExpression_last, "")
                        For Each localIndex As String In localIndexExp
                            ' Each added entry gets the current part's index, the current position
                            ' and the inherited law type and name. Contains uses IndexReferData's
                            ' own equality to avoid repeats.
                            Dim referData As New IndexReferData("", indexDesc_current, referValue_base + localIndex, nList, nPara, nPos, referLawType, lawName_current)
                            If Not indexReferList.Contains(referData) Then
                                indexReferList.Add(referData)
                            End If
                        Next
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shorthand that reads the document name and the modified part list from revCoreData.
    ''' </summary>
    Public Sub getReferContentsList(ByRef indexReferList As List(Of IndexReferData), revCoreData As RevCoreData, MainViewData As View.LawViewMainLawData, Optional bIsErrorDetector As Boolean = True)
        getReferContentsList(indexReferList, revCoreData.m_doc_name, revCoreData.m_body_ctxt_data.ModifiedPart.PartLawList, MainViewData, bIsErrorDetector)
    End Sub

    ''' <summary>
    ''' Collects the references in a list of parts. Each usable part's text is cleaned, its
    ''' abbreviation definitions are recorded, and updateReferContentsList adds its references.
    ''' Children are searched recursively under SUBI and HOGI roots, or whenever checkChildPart is
    ''' set. Finally, blank law names of other-law references are filled from the request law's
    ''' family of names, and entries with no index and no name are dropped. indexReferList is
    ''' replaced by the new list, not appended to.
    ''' </summary>
    Public Sub getReferContentsList(ByRef indexReferList As List(Of IndexReferData), requestLawName As String, requestPartList As List(Of LawPart), MainViewData As View.LawViewMainLawData, Optional bIsErrorDetector As Boolean = True, Optional fromRate As Integer = -1, Optional toRate As Integer = -1, Optional checkChildPart As Boolean = False)
        Try
            If indexReferList Is Nothing Then indexReferList = New List(Of IndexReferData)

            ' A null part list leaves indexReferList as it is, only created when it was null.
            If requestPartList Is Nothing Then Return
            Dim localIndexReferList As New List(Of IndexReferData)

            If Not MainViewData Is Nothing Then
                MainLawData = MainViewData
            End If

            ' Law name most recently given by an abbreviation definition. It is the fallback base
            ' for a later same-law phrase and is passed on to updateReferContentsList.
            Dim law_name_last As String = ""

            For j = 0 To requestPartList.Count - 1
                Dim referPart = requestPartList(j)
                ' Skips title lines unless the part is a content part.
                If referPart.m_indx_type <> LawPartType.PART_TYPE_CONT And referPart.m_cont_type = LawCommonCd.NoSymbolType.TitleCode Then

                    Continue For
                End If

                ' Relies on LawPartType's numeric order: every type in this range is skipped.
                If referPart.m_indx_type >= LawPartType.PART_TYPE_NO_SYMB2_SUB_NO_ITEM_TEXT_TABLE And referPart.m_indx_type <= LawPartType.PART_TYPE_NO_SYMB2_REV_HIST Then
                    Continue For
                End If
                ' Skips the first part when, with tabs turned into spaces, it matches the 서식 or 별표
                ' index-symbol table pattern.
                If j = 0 AndAlso Not referPart.m_ctxt_cont Is Nothing AndAlso (UtilString.hasMatches(Trim(Replace(referPart.m_ctxt_cont, Chr(9), " ")), PatternDefined.DOC_FM_INDEX_SYMBOL_TABLE) OrElse UtilString.hasMatches(Trim(Replace(referPart.m_ctxt_cont, Chr(9), " ")), PatternDefined.DOC_AT_INDEX_SYMBOL_TABLE)) Then
                    Continue For
                End If

                ' Reports progress only once a reference has been found.
                If fromRate > 0 And localIndexReferList.Count > 0 Then
                    Dim currRate As Integer = CInt(fromRate + (j / requestPartList.Count) * (toRate - fromRate))
                    LoadingHelper.ProgressBarPerformStep(currRate)
                End If

                Dim contextContents As String = ""

                Try
                    ' m_indx_else takes priority over m_ctxt_cont. From m_ctxt_cont the leading
                    ' index symbol is removed, with Replace removing every occurrence of it.
                    If Not referPart.m_indx_else Is Nothing AndAlso referPart.m_indx_else.Trim().Length > 0 Then
                        contextContents = referPart.m_indx_else.Trim()
                    ElseIf Not referPart.m_ctxt_cont Is Nothing AndAlso referPart.m_ctxt_cont.Trim.Length > 0 Then
                        If Not referPart.m_indx_symb Is Nothing AndAlso referPart.m_indx_symb.Trim.Length > 0 AndAlso referPart.m_ctxt_cont.Trim.StartsWith(referPart.m_indx_symb.Trim) Then
                            contextContents = referPart.m_ctxt_cont.Trim().Replace(referPart.m_indx_symb.Trim, "")
                        Else
                            contextContents = referPart.m_ctxt_cont.Trim()
                        End If
                    End If

                    ' In 별표 and 서식 views, lines holding "[" and "]" are skipped until the first
                    ' reference has been found.
                    If (gv_viewType = LawViewType.FM Or gv_viewType = LawViewType.AT) And localIndexReferList.Count = 0 And contextContents.IndexOf("[") >= 0 And contextContents.IndexOf("]") > 0 Then
                        Continue For
                    End If

                    contextContents = IndexStyleUtil.RemoveRevisionHistory(contextContents, Nothing, False) '개정 이력 있으면 제거

                    ' Text ending in ">" or "]" goes through
                    ' UserIntentController.removeIntentContents.
                    If contextContents.Trim.EndsWith(">") Or contextContents.Trim.EndsWith("]") Then '인텐트처리
                        contextContents = UserIntentController.removeIntentContents(contextContents)
                    End If

                    If contextContents.Length = 0 Then
                        Continue For
                    End If

                    '약칭으로 정의된 경우 약칭 따로 처리
                    Dim abbressiveWordDictionary As Dictionary(Of String, String) = makesAbbressiveDictionaries(contextContents)

                    Dim abbr_lawType As String = ""
                    If abbressiveWordDictionary.Count > 0 Then
                        ' A definition whose value is exactly a same-law phrase plus a
                        ' subordinate-law word is resolved to a full name. The base law is the
                        ' latest other-law reference so far, else the last defined law name, else
                        ' the request law, and the law-list service returns that law's family of
                        ' names.
                        For Each abbr As KeyValuePair(Of String, String) In abbressiveWordDictionary
                            Dim patternCode As String = "(" + PatternDefined.PTTN_CTXT_SAMELAW_ABBR + ")(" + PatternDefined.PTTN_CTXT_INDX_SUBLAW_ABBR + ")"
                            If UtilString.hasMatches(abbr.Value, patternCode) And abbr.Value = UtilString.getFirstMatch(abbr.Value, patternCode) Then
                                Dim law_name_before As String = ""
                                For k = localIndexReferList.Count - 1 To 0 Step -1
                                    If localIndexReferList(k).type = IndexReferData.ReferLawType.LAW Then
                                        law_name_before = localIndexReferList(k).law_name_ori
                                        Exit For
                                    End If
                                Next

                                If law_name_before.Trim.Length = 0 Then
                                    law_name_before = law_name_last
                                End If

                                If law_name_before.Trim.Length = 0 Then
                                    law_name_before = requestLawName
                                End If

                                ' Makes one service call per such definition. From the first
                                ' returned row, a value ending in 법/法 takes LS_NM_1, one ending in
                                ' 영/령/令 takes LS_NM_2, and one ending in 규칙/規則 takes LS_NM_3;
                                ' otherwise the name stays empty.
                                Dim webHelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.KLAWEVE_14_LAWLIST_BY_NMS_JOB, HttpWebHelper.HttpWebServerType.EYE_REST)
                                webHelper.WebParameter.Add("LS_NM", law_name_before)
                                Dim dt As DataTable = webHelper.HttpWebRequest()

                                Dim LS_NM_CLASS_VALUE As String = ""
                                If Not dt Is Nothing Then
                                    For Each r As DataRow In dt.Rows
                                        If abbr.Value.EndsWith("법") OrElse abbr.Value.EndsWith("法") Then
                                            LS_NM_CLASS_VALUE = r("LS_NM_1") + ""
                                        ElseIf abbr.Value.EndsWith("영") OrElse abbr.Value.EndsWith("령") OrElse abbr.Value.EndsWith("令") Then
                                            LS_NM_CLASS_VALUE = r("LS_NM_2") + ""
                                        ElseIf abbr.Value.EndsWith("규칙") OrElse abbr.Value.EndsWith("規則") Then
                                            LS_NM_CLASS_VALUE = r("LS_NM_3") + ""
                                        End If
                                        Exit For
                                    Next
                                End If

                                ' Stores the name in the instance-wide map, where the first value
                                ' for a key wins, so a later definition of the same abbreviation
                                ' in another part is ignored.
                                If Not gv_abbressiveWordDictionary.ContainsKey(abbr.Key) Then
                                    gv_abbressiveWordDictionary.Add(abbr.Key, LS_NM_CLASS_VALUE)
                                End If

                            Else
                                If Not gv_abbressiveWordDictionary.ContainsKey(abbr.Key) Then
                                    gv_abbressiveWordDictionary.Add(abbr.Key, abbr.Value)
                                End If
                            End If

                            ' law_name_last takes the raw definition value, not the resolved name.
                            If abbr.Value.Length > 0 Then
                                law_name_last = abbr.Value
                            End If

                        Next
                    End If

                Catch ex1 As ThreadAbortException
                Catch ex2 As ThreadInterruptedException
                Catch ex As Exception
                    Throw ex
                End Try

                ' When UtilString.splitForeTailText gives a fore part, the tail text is processed
                ' before the fore text, so its references enter the list first. Otherwise the
                ' whole text is processed once.
                Dim foreTailText As String = UtilString.splitForeTailText(contextContents, False)

                If Not foreTailText Is Nothing AndAlso foreTailText.Length > 0 Then
                    Dim tailText = UtilString.splitForeTailText(contextContents, True)
                    updateReferContentsList(MainViewData, referPart, tailText, gv_abbressiveWordDictionary, localIndexReferList, law_name_last, bIsErrorDetector)
                    updateReferContentsList(MainViewData, referPart, foreTailText, gv_abbressiveWordDictionary, localIndexReferList, law_name_last, bIsErrorDetector)

                Else
                    updateReferContentsList(MainViewData, referPart, contextContents, gv_abbressiveWordDictionary, localIndexReferList, law_name_last, bIsErrorDetector)
                End If

                ' Children are collected by a recursive call into their own list and appended
                ' after the parent's entries. The recursion runs on this instance, so the
                ' abbreviation map and cached names are shared.
                If Not referPart.m_child_list Is Nothing AndAlso referPart.m_child_list.Count > 0 AndAlso (referPart.getRootLaw.m_indx_type = LawPartType.PART_TYPE_SUBI Or referPart.getRootLaw.m_indx_type = LawPartType.PART_TYPE_HOGI Or checkChildPart) Then
                    Dim childReferList As New List(Of IndexReferData)
                    Call getReferContentsList(childReferList, requestLawName, referPart.m_child_list, MainViewData, bIsErrorDetector, fromRate, toRate, checkChildPart)
                    localIndexReferList.AddRange(childReferList)
                End If
            Next

            ' Looks up the request law's family of names once per instance.
            If gv_requestLawName_1.Trim().Length = 0 And gv_requestLawName_2.Trim().Length = 0 And gv_requestLawName_3.Trim().Length = 0 Then
                Dim webHelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.KLAWEVE_14_LAWLIST_BY_NMS_JOB, HttpWebHelper.HttpWebServerType.EYE_REST)
                webHelper.WebParameter.Add("LS_NM", requestLawName)
                Dim dt As DataTable = webHelper.HttpWebRequest()
                If Not dt Is Nothing Then
                    For Each r As DataRow In dt.Rows
                        gv_requestLawName_1 = r("LS_NM_1") + ""
                        gv_requestLawName_2 = r("LS_NM_2") + ""
                        gv_requestLawName_3 = r("LS_NM_3") + ""
                        Exit For
                    Next
                End If
            End If
            '법령명 param.lawNm incomplete 경우 처리
            For i = localIndexReferList.Count - 1 To 0 Step -1
                ' Walks the list backwards so RemoveAt keeps the remaining indices valid.
                Dim referData = localIndexReferList(i)
                ' An other-law reference with no resolved name gets one of the request law's names
                ' by its abbreviation type: 법/法 takes the first, 영/령/令 the second, 규칙/規則 the
                ' third. An empty type matches none, and the name stays blank.
                If referData.type = IndexReferData.ReferLawType.LAW AndAlso referData.law_name.Trim.Length = 0 Then
                    If referData.abbr_lawType.EndsWith("법") OrElse referData.abbr_lawType.EndsWith("法") Then
                        referData.law_name = gv_requestLawName_1
                    ElseIf referData.abbr_lawType.EndsWith("영") OrElse referData.abbr_lawType.EndsWith("령") OrElse referData.abbr_lawType.EndsWith("令") Then
                        referData.law_name = gv_requestLawName_2
                    ElseIf referData.abbr_lawType.EndsWith("규칙") OrElse referData.abbr_lawType.EndsWith("規則") Then
                        referData.law_name = gv_requestLawName_3
                    End If
                End If
                ' Drops an entry only when its index, its resolved name and its written name are
                ' all blank.
                If referData.refer_index Is Nothing OrElse referData.refer_index.Trim.Length = 0 Then '출력시 오류 방지
                    If referData.law_name Is Nothing OrElse referData.law_name.Trim.Length = 0 Then
                        If referData.law_name_ori Is Nothing OrElse referData.law_name_ori.Trim.Length = 0 Then
                            localIndexReferList.RemoveAt(i)
                            Continue For
                        End If
                    End If
                End If
            Next

            ' Replaces the caller's list, so entries it held before this call are not kept.
            indexReferList = localIndexReferList

        Catch ex1 As ThreadAbortException
        Catch ex2 As ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Splits one text into its outer text and its parenthesised segments and passes each, with its
    ''' start position, to updateReferContentsListDetail. Each segment is replaced by a run of ■ of
    ''' the same length inside restored parentheses, so outer positions stay as in the original and
    ''' the segment's references are not read twice. "제3조(제5조에 따른 경우) 및 제7조" yields "제5조에 따른 경우" at
    ''' position 3 and "제3조(■■■■■■■■■■) 및 제7조" at position 0. Exceptions go to UtilLog.DateLog and
    ''' end the method.
    ''' </summary>
    Public Sub updateReferContentsList(MainViewData As View.LawViewMainLawData, part As LawPart, contextContents As String, abbressiveWordDictionary As Dictionary(Of String, String),
                                       ByRef indexReferList As List(Of IndexReferData), lawName_last As String, Optional bIsErrorDetector As Boolean = True)
        Try
            Dim contextContents_part As String
            Dim posStartList As New List(Of String)
            Dim posStartPosition As New List(Of Integer)
            contextContents_part = contextContents
            ' Each pass turns the first "(" into a placeholder, so the loop ends once no "(" is
            ' followed by a ")".
            While contextContents_part.IndexOf("(") >= 0 AndAlso contextContents_part.IndexOf(")") >= contextContents_part.IndexOf("(")

                Dim refer_value As String = contextContents_part.Substring(contextContents_part.IndexOf("(") + 1, contextContents_part.IndexOf(")") - (contextContents_part.IndexOf("(") + 1))
                Dim beforeText As String = contextContents_part.Substring(0, contextContents_part.IndexOf("("))
                Dim afterText As String = contextContents_part.Substring(contextContents_part.IndexOf(")") + 1)

                Dim rightLen As Integer = 0
                Dim leftLen As Integer = 0
                rightLen = UtilString.containCount(contextContents_part, ")")
                leftLen = UtilString.containCount(contextContents_part, "(")

                ' Parentheses after an unclosed 「 belong to a law name. They become ☆ and ★, and
                ' their content stays in the outer text.
                If beforeText.LastIndexOf("「") >= 0 Then
                    If beforeText.LastIndexOf("」") < 0 OrElse beforeText.LastIndexOf("」") < beforeText.LastIndexOf("「") Then
                        contextContents_part = beforeText & "☆" & refer_value & "★" & afterText
                        Continue While
                    End If
                End If

                ' When the parentheses balance overall, the segment is widened to the ")" that
                ' balances its own "(". For "(제2조(정의)에 따른)", this gives "제2조(정의)에 따른". The
                ' widening gives up after about ten tries or when no further ")" exists.
                If rightLen = leftLen Then
                    Dim intStart = contextContents_part.IndexOf(")")
                    Dim posText = refer_value

                    Dim countLoop As Integer = 0
                    While True
                        rightLen = UtilString.containCount(posText, ")")
                        leftLen = UtilString.containCount(posText, "(")
                        If rightLen = leftLen Then
                            refer_value = posText
                            afterText = contextContents_part.Substring(intStart + 1)
                            Exit While
                        End If
                        If contextContents_part.IndexOf(")", intStart + 1) < 0 Or countLoop > 10 Then
                            Exit While
                        End If
                        If posText.IndexOf("(") >= 0 Then
                            intStart = contextContents_part.IndexOf(")", intStart + 1)
                            posText = contextContents_part.Substring(contextContents_part.IndexOf("(") + 1, intStart - (contextContents_part.IndexOf("(") + 1))
                        End If
                        countLoop += 1
                    End While

                End If

                Dim stPos As Integer = 0
                ' For the first item of a PART_TYPE_RVSE_IDST_LAWI_ISST_CHUL part, positions count
                ' from the start of its m_pppp_lawi part's text, whose length is added first.
                If part.m_indx_type = LawPartType.PART_TYPE_RVSE_IDST_LAWI_ISST_CHUL AndAlso part.m_item_mno = 1 AndAlso Not part.m_pppp_lawi Is Nothing AndAlso part.m_pppp_lawi.m_indx_type = LawPartType.PART_TYPE_RVSE_IDST_LAWI AndAlso Not part.m_pppp_lawi.m_ctxt_cont Is Nothing Then
                    stPos += part.m_pppp_lawi.m_ctxt_cont.Length
                End If
                stPos += beforeText.Length
                posStartList.Add(refer_value)
                posStartPosition.Add(stPos)

                Dim contents_temp As String = ""
                ' The mask has the segment's length, so every later position in the outer text
                ' still matches the original.
                For i = 0 To refer_value.Length - 1
                    contents_temp &= "■"
                Next

                contextContents_part = beforeText & "☆" & contents_temp & "★" & afterText
            End While

            ' Turns the placeholders around masks back into parentheses. Placeholders left after
            ' that came from law-name parentheses and are restored too.
            For i As Integer = 1 To posStartList.Count
                contextContents_part = contextContents_part.Replace("☆■", "(■").Replace("■★", "■)")

            Next

            If contextContents_part.IndexOf("☆") >= 0 Then
                contextContents_part = contextContents_part.Replace("☆", "(").Replace("★", ")")
            End If

            ' The outer text goes first, at position 0, so its references are added before those
            ' of its segments.
            If contextContents_part.Trim.Length > 0 Then
                posStartList.Insert(0, contextContents_part)
                posStartPosition.Insert(0, 0)
            End If

            For i = 0 To posStartList.Count - 1
                updateReferContentsListDetail(MainViewData, part, posStartPosition(i), posStartList(i), abbressiveWordDictionary, indexReferList, lawName_last, bIsErrorDetector)

            Next
        Catch ex As Exception
            Call UtilLog.DateLog(ex)
            Return
        End Try

    End Sub

    ''' <summary>
    ''' Turns one text into IndexReferData entries. It finds index expressions with
    ''' IndexParser.getIncludedIndiesList. For each, it strips abbreviation definitions, expands
    ''' same-level shorthands and drops non-references. It then resolves the law through
    ''' refineReferValue and law-type words, prefixes missing higher levels and computes the
    ''' position. Finally, updateLinearIndex adds implied range items, and the method decides
    ''' whether a bare index continues the law named before it. Interrupt exceptions stop it
    ''' quietly; others are rethrown.
    ''' </summary>
    Public Sub updateReferContentsListDetail(MainViewData As View.LawViewMainLawData, pPart As LawPart, stPos As Integer, contextContents_part As String, abbressiveWordDictionary As Dictionary(Of String, String), ByRef indexReferList As List(Of IndexReferData), lawName_last As String, Optional bIsErrorDetector As Boolean = True)

        Try
            Dim indexExpressionList As New List(Of String)
            Dim posStartList As New List(Of String)
            Dim referValue_last As String = ""
            Dim indexExpression_last As String
            ' Matches an index after a PTTN_CTXT_INDX_SKIP word, as in "<skip word> 제3조"; such
            ' expressions are not recorded.
            Dim sameIndexSkipper As New Regex("(" + PatternDefined.PTTN_CTXT_INDX_SKIP + ") 제\d{1,}(조|호)")
            ' Matches a same-law word, an optional space and a level shorthand, as
            ' PTTN_CTXT_INDX_SAME_FORE and PTTN_CTXT_INDX_SAME_TAIL define them.
            Dim sameLawIdxSameFormPttn As New Regex("(" + PatternDefined.PTTN_CTXT_INDX_SAME_FORE + "\s?)" + PatternDefined.PTTN_CTXT_INDX_SAME_TAIL)
            Dim indexExpressionPostions As New List(Of Integer)
            ' Checked text of the last recorded expression in this call; updateLinearIndex takes
            ' it as the start of a range.
            Dim referValue_lastValid As String = ""
            indexExpression_last = ""
            lawName_last = ""

            Dim nPos As Integer = 0

            Dim parseTexts As New List(Of String)

            If UtilString.hasMatches(contextContents_part, PatternDefined.PTTN_LAW_NAME) Then
                ' Splitting at each opening brace puts every braced law name at the start of its
                ' own piece, so each piece's indices are read with its own name. The brace is put
                ' back on every piece except a leading empty one.
                Dim arrBrace() As String = contextContents_part.Split(BRACE_PAIR_SEP(0, 0))

                For i = 0 To arrBrace.Length - 1
                    Dim currText As String = arrBrace(i)
                    If i > 0 Or contextContents_part.StartsWith(BRACE_PAIR_SEP(0, 0)) Then currText = BRACE_PAIR_SEP(0, 0) + currText
                    ' getIncludedIndiesList fills indexExpressionList and indexExpressionPostions
                    ' and returns raw texts; the j-th raw text becomes the checked value when it
                    ' exists.
                    posStartList.AddRange(IndexParser.getIncludedIndiesList(currText, indexExpressionList, indexExpressionPostions, bIsErrorDetector, True))
                Next
            Else
                posStartList.AddRange(IndexParser.getIncludedIndiesList(contextContents_part, indexExpressionList, indexExpressionPostions, bIsErrorDetector, True))
            End If

            If indexExpressionList.Count = 0 Then Return
            ' Index of the part holding the text. It becomes each entry's request_index and is
            ' compared with earlier entries to tell whether they come from the same part.
            Dim full_index_desc As String = IndexParser.getFullIndexDesc(pPart, False)

            For j = 0 To indexExpressionList.Count - 1

                Dim indexExpression_transed As String = indexExpressionList(j).Trim()      '관계법률 제□조 인 경우가 있어서 변환을 해야함
                Dim indexExpression_check_valid As String = indexExpressionList(j).Trim()
                If posStartList.Count > j Then indexExpression_check_valid = posStartList(j)

                ' Removes the mask characters from updateReferContentsList, so masked segments
                ' contribute no text.
                indexExpression_check_valid = indexExpression_check_valid.Replace("■", "")
                indexExpression_transed = indexExpression_transed.Replace("■", "")

                Dim law_name As String = ""
                Dim abbr_lawType As String = ""
                Dim referValue As String = indexExpression_check_valid
                Dim referValue_lastValid_local As String = referValue_last

                '조약 같은 경우 제외
                If indexExpression_transed.Contains(BRACE_PAIR_SEP(0, 1)) Then
                    Dim frontStr As String = indexExpression_transed.Substring(0, indexExpression_transed.IndexOf(BRACE_PAIR_SEP(0, 1)))

                    If frontStr.EndsWith("협약") Or frontStr.EndsWith("조약") Then
                        Continue For
                    End If
                End If

                ' Removes abbreviation-definition text from the reference.
                referValue = UtilString.removeMatches(referValue, PatternDefined.REFER_TO_ABBRESSIVE_TEXT_PTTN)
                ' In a parenthesised segment (stPos > 0) with no reference yet in this call, the
                ' nearest earlier entry of the same paragraph that starts before the segment
                ' serves as the previous reference. The search stops at the first entry from
                ' another paragraph, and a law name is taken only from an other-law entry.
                If referValue_lastValid_local.Trim.Length = 0 AndAlso stPos > 0 Then '앞 부분에 이미 입력한다고 같은 전조문 또는 같은 호같은 별표가 있는 경우
                    For i = indexReferList.Count - 1 To 0 Step -1
                        If indexReferList(i).para <> pPart.m_pos_para Then
                            Exit For
                        End If
                        If indexReferList(i).pos < stPos Then
                            indexExpression_last = indexReferList(i).refer_index
                            referValue_lastValid_local = indexReferList(i).refer_index

                            If indexReferList(i).type <> IndexReferData.ReferLawType.LAW Then
                                Exit For
                            End If
                            lawName_last = indexReferList(i).law_name_ori
                            Exit For
                        End If
                    Next
                End If

                Dim parserList As New List(Of String)
                Dim partTypeList As New List(Of LawPartType)
                Dim partTypeList_lastValid As New List(Of LawPartType)

                If referValue_lastValid_local.Trim.Length > 0 Then
                    '부칙 별표 서식 의 경우에 호 의 경우에 본문이 항목처럼 주어질 수 있음 제2조제1항제2호 본문
                    Call IndexParser.PARSE_ITEM_FROM_ROW(referValue_lastValid_local, parserList, partTypeList_lastValid)
                End If

                ' Example, if the parser and ITEM_ABBR_TYPE read them so: previous reference
                ' "제3조제2항" and a shorthand naming the 항 level before "제1호". The previous items up
                ' to and including the HA item replace the shorthand, giving "제3조제2항제1호" with the
                ' previous law name.
                If sameLawIdxSameFormPttn.IsMatch(referValue) Then
                    '이전 같은 법률 제□조제□항 표시된 경우
                    For Each matchItem As Match In sameLawIdxSameFormPttn.Matches(referValue)
                        ' Replaces only a shorthand at the start of the text or after a space.
                        If matchItem.Value.Length > 0 AndAlso (referValue.Contains(" " + matchItem.Value) Or referValue.StartsWith(matchItem.Value)) Then
                            Dim abrVal As String = UtilString.getFirstMatch(matchItem.Value, PatternDefined.PTTN_CTXT_INDX_SAME_TAIL)
                            If abrVal.Trim.Length > 0 Then
                                Dim skipType As LawPartType = IndexParser.ITEM_ABBR_TYPE(abrVal)
                                Dim newSkipValue As String = ""
                                Dim isMatched As Boolean = False

                                For z = 0 To partTypeList_lastValid.Count - 1
                                    newSkipValue = newSkipValue + parserList(z)
                                    If partTypeList_lastValid(z) = skipType Then
                                        law_name = lawName_last
                                        referValue = referValue.Substring(0, referValue.IndexOf(matchItem.Value)).Trim + newSkipValue + referValue.Substring(referValue.IndexOf(matchItem.Value) + matchItem.Value.Length).Trim
                                        isMatched = True
                                        Exit For
                                    End If
                                Next

                                ' If the level is not in the previous reference and is between
                                ' HA and SSMO (항 to 세세목), or is HO or MO, the shorthand is dropped
                                ' and only the text after it is kept.
                                If Not isMatched Then
                                    If (skipType >= LawPartType.HA AndAlso skipType <= LawPartType.SSMO) OrElse skipType = LawPartType.HO OrElse skipType = LawPartType.MO Then
                                        referValue = referValue.Substring(referValue.IndexOf(matchItem.Value) + matchItem.Value.Length).Trim
                                    End If
                                End If
                            End If

                        End If

                    Next

                End If

                ' A law-name pattern in the text sets law_name, with the braces removed.
                If UtilString.hasMatches(referValue, PatternDefined.PTTN_LAW_NAME) Then
                    law_name = UtilString.getFirstMatch(referValue, PatternDefined.PTTN_LAW_NAME)
                    law_name = law_name.Replace(BRACE_PAIR_SEP(0, 0), "").Replace(BRACE_PAIR_SEP(0, 1), "")
                End If

                ' Expressions starting with "부칙 " are not recorded.
                If referValue.Trim().StartsWith("부칙 ") Then
                    Continue For
                End If

                Dim checkRefer As String = referValue

                If sameIndexSkipper.IsMatch(checkRefer) Then Continue For

                If referValue_lastValid_local.Trim.Length > 0 Then
                    Dim currTerms As New List(Of String)
                    Dim currTypes As New List(Of LawPartType)

                    '포함된 '시행규칙 3. 및 4.' 같은 경우에서 and/or 의 청소
                    Call IndexParser.PARSE_ITEM_FROM_ROW(UtilString.removeMatches(checkRefer, "(^(" + PatternDefined.PTTN_CTXT_INDX_CONJECTION + ")|(" + PatternDefined.PTTN_CTXT_INDX_CONJECTION + ")$)"), currTerms, currTypes)

                    ' After a previous reference, an article whose main number exceeds 1000 is not
                    ' recorded.
                    If currTypes.Count > 0 AndAlso currTypes(currTypes.Count - 1) = LawPartType.JO Then

                        Dim key_mno As Integer, key_sno As Integer
                        Call IndexParser.ITEM_NO(currTerms(currTerms.Count - 1), LawPartType.JO, key_mno, key_sno)
                        If key_mno > 1000 Then
                            Continue For
                        End If

                    ElseIf currTypes.Count = 1 AndAlso currTypes(currTypes.Count - 1) = LawPartType.NULL And contextContents_part.IndexOf(checkRefer) >= 0 Then
                        ' Keeps a text that parses into one non-index item only if the word just
                        ' before it and the word just after it each parse into at least one item.
                        ' An empty neighbour passes.
                        Dim str_before As String = contextContents_part.Substring(0, contextContents_part.IndexOf(checkRefer))
                        Dim str_after As String = contextContents_part.Substring(contextContents_part.IndexOf(checkRefer) + checkRefer.Length)

                        Dim is_valid As Boolean = True
                        If str_before.Contains(" ") Then
                            str_before = str_before.Substring(str_before.LastIndexOf(" ")).Trim
                        End If
                        If str_after.Contains(" ") Then
                            str_after = str_after.Substring(0, str_after.IndexOf(" ")).Trim
                        End If

                        If str_before.Length > 0 Then
                            currTerms.Clear()
                            currTypes.Clear()
                            Call IndexParser.PARSE_ITEM_FROM_ROW(str_before, currTerms, currTypes)
                            If currTerms.Count = 0 Then
                                is_valid = False
                            End If
                        End If

                        If str_after.Length > 0 Then
                            currTerms.Clear()
                            currTypes.Clear()
                            Call IndexParser.PARSE_ITEM_FROM_ROW(str_after, currTerms, currTypes)
                            If currTerms.Count = 0 Then
                                is_valid = False
                            End If
                        End If

                        If Not is_valid Then
                            Continue For
                        End If

                    End If
                End If

                Dim referLawType As IndexReferData.ReferLawType = IndexReferData.ReferLawType.THIS
                ' refineReferValue may change referValue, law_name and abbr_lawType.
                Call refineReferValue(indexReferList, abbressiveWordDictionary, referValue, law_name, stPos, abbr_lawType)

                '제2조, 제3조 약칭 처리 로직
                If UtilString.hasMatches(referValue, PatternDefined.PTTN_CTXT_INDX_SUBLAW_ABBR) Then
                    Dim sublaw_abbr As String = UtilString.getFirstMatch(referValue, PatternDefined.PTTN_CTXT_INDX_SUBLAW_ABBR)
                    If sublaw_abbr.Trim.Length > 0 Then
                        referValue = referValue.Replace(sublaw_abbr, "")
                        abbr_lawType = sublaw_abbr
                    End If
                Else
                    ' Handles a leading law-type word (PTTN_CTXT_INDX_LAW_ABBR plus a space). When
                    ' it names the type of the law being edited, the reference is to this law.
                    ' Otherwise it is an other-law reference, named from the abbreviation map's
                    ' key "법", "영" or "규칙" when that key is defined.
                    If UtilString.hasMatches(referValue.Trim, "^((" + PatternDefined.PTTN_CTXT_INDX_LAW_ABBR + ")\s)") Then

                        Dim abbr_lawType_short As String = UtilString.getFirstMatch(referValue, "^((" + PatternDefined.PTTN_CTXT_INDX_LAW_ABBR + ")\s)")
                        referValue = referValue.Substring(referValue.IndexOf(abbr_lawType_short) + abbr_lawType_short.Length).Trim

                        If UtilString.hasMatches(abbr_lawType_short, "(법|法)") Then
                            If Not MainViewData Is Nothing AndAlso MainViewData.LawType = LawType.LAW Then
                                abbr_lawType = ""
                                referLawType = IndexReferData.ReferLawType.THIS
                            Else
                                If abbressiveWordDictionary.ContainsKey("법") Then
                                    law_name = abbressiveWordDictionary("법")
                                End If
                                abbr_lawType = "법"
                                referLawType = IndexReferData.ReferLawType.LAW
                            End If
                        ElseIf UtilString.hasMatches(abbr_lawType_short, "(영|令)") Then
                            If Not MainViewData Is Nothing AndAlso MainViewData.LawType = LawType.LAWORDE Then
                                abbr_lawType = ""
                                referLawType = IndexReferData.ReferLawType.THIS
                            Else
                                If abbressiveWordDictionary.ContainsKey("영") Then
                                    law_name = abbressiveWordDictionary("영")
                                End If
                                abbr_lawType = "영"
                                referLawType = IndexReferData.ReferLawType.LAW
                            End If

                        ElseIf UtilString.hasMatches(abbr_lawType_short, "(규칙|規則)") Then
                            If Not MainViewData Is Nothing AndAlso (MainViewData.LawType = LawType.LAWRULE Or MainViewData.LawType = LawType.LAWADMINRULE) Then
                                abbr_lawType = ""
                                referLawType = IndexReferData.ReferLawType.THIS
                            Else
                                If abbressiveWordDictionary.ContainsKey("규칙") Then
                                    law_name = abbressiveWordDictionary("규칙")
                                End If
                                abbr_lawType = "규칙"
                                referLawType = IndexReferData.ReferLawType.LAW
                            End If
                        End If

                        ' If only the law-type word was there and no index follows it, nothing is
                        ' recorded.
                        If IndexParser.getIndexFirstType(referValue) = LawPartType.NULL Then
                            Continue For
                        End If
                    End If
                End If

                '기존에 법령명이 존재하지만 indexDesc 같은 경우에는 법령명을 동일하게 처리, 가령 별표를 상호참조하는 경우
                If indexExpression_last = full_index_desc AndAlso lawName_last.Length > 0 Then
                    If law_name.Trim.Length = 0 AndAlso (full_index_desc.StartsWith("별표") Or full_index_desc.StartsWith("별지")) Then
                        law_name = lawName_last
                    End If

                End If

                Dim bIsIndxCtxtPrallel As Boolean = False
                parseTexts.Clear()
                partTypeList.Clear()
                Call IndexParser.PARSE_ITEM_FROM_ROW(referValue, parseTexts, partTypeList)

                ' A reference starting below article level (after JO and up to SSMO in LawPartType
                ' order) needs its higher levels. In part "제3조제1항", the reference "제2호" parses to
                ' an HO item. Because the part's first level JO differs, "제3조" and "제1항" are
                ' prepended, giving "제3조제1항제2호" if the parser yields those items.
                If partTypeList.Count > 0 AndAlso partTypeList(0) > LawPartType.JO AndAlso partTypeList(0) <= LawPartType.SSMO Then
                    If indexExpression_last = full_index_desc Then

                        ' If the latest entry of the same part starts between PY and JO at a
                        ' different level, the prefix comes from that entry when a conjunction is
                        ' present, and from the part index otherwise.
                        For i = indexReferList.Count - 1 To 0 Step -1

                            If indexReferList(i).request_index <> full_index_desc Then
                                Exit For
                            End If
                            If partTypeList_lastValid.Count > 0 AndAlso partTypeList_lastValid(0) <= LawPartType.JO AndAlso partTypeList_lastValid(0) >= LawPartType.PY AndAlso partTypeList_lastValid(0) <> partTypeList(0) Then
                                parseTexts.Clear()
                                partTypeList_lastValid.Clear()
                                If IndexParser.hasConjuction(contextContents_part) Or IndexParser.hasConjuction(indexReferList(i).contents) Then
                                    Call IndexParser.PARSE_ITEM_FROM_ROW(indexReferList(i).refer_index, parseTexts, partTypeList_lastValid)
                                Else
                                    Call IndexParser.PARSE_ITEM_FROM_ROW(full_index_desc, parseTexts, partTypeList_lastValid)
                                End If

                                bIsIndxCtxtPrallel = True
                                Exit For
                            End If

                        Next
                    End If

                    If bIsIndxCtxtPrallel = False Then
                        parseTexts.Clear()
                        partTypeList_lastValid.Clear()
                        Call IndexParser.PARSE_ITEM_FROM_ROW(full_index_desc, parseTexts, partTypeList_lastValid)

                        If partTypeList.Count > 0 AndAlso partTypeList_lastValid.Count > 0 AndAlso partTypeList(0) <> partTypeList_lastValid(0) Then
                            bIsIndxCtxtPrallel = True
                        End If
                    End If

                    '부칙이나 별표에서 항목 앞에 생략되어 있는 경우에 해당 처리
                    If bIsIndxCtxtPrallel Then
                        Dim addIndexExp As String = ""
                        ' Collects the higher items up to the first item at the current
                        ' reference's level.
                        For z = 0 To partTypeList_lastValid.Count - 1
                            If partTypeList_lastValid(z) = partTypeList(0) Then
                                Exit For
                            Else
                                addIndexExp += parseTexts(z)
                            End If
                        Next
                        referValue = addIndexExp + referValue
                    End If

                End If

                If law_name.Trim.Length > 0 Then
                    referLawType = IndexReferData.ReferLawType.LAW
                End If

                ' Previous entry when it comes from the same part and paragraph; it is used for
                ' the position and for deciding whether a bare index belongs to the law named
                ' before it.
                Dim prev_linear_refer As IndexReferData = Nothing
                If Not indexReferList Is Nothing AndAlso indexReferList.Count > 0 AndAlso indexReferList(indexReferList.Count - 1).request_index = full_index_desc AndAlso indexReferList(indexReferList.Count - 1).para = pPart.m_pos_para Then
                    prev_linear_refer = indexReferList(indexReferList.Count - 1)
                End If

                ' The position is tried in this order: the previous entry's position when the text
                ' repeats it, a search from the position getIncludedIndiesList reported, searches
                ' in the part text past a prefix as long as the previous entry's text (stLen added
                ' back), and finally the end of the previous entry. An exception goes to
                ' UtilLog.DateLog, and nPos keeps what was computed.
                Dim referContent As String = indexExpression_check_valid
                Try

                    If contextContents_part.IndexOf(indexExpression_check_valid) < 0 Then
                        referContent = indexExpression_transed
                    End If
                    nPos = 0
                    If Not prev_linear_refer Is Nothing AndAlso prev_linear_refer.pos > 0 AndAlso indexExpression_transed = prev_linear_refer.contents Then
                        nPos = prev_linear_refer.pos
                    ElseIf contextContents_part.IndexOf(referContent) >= 0 Then
                        Dim currContent As String = contextContents_part
                        If Not pPart.m_ctxt_cont Is Nothing Then
                            currContent = pPart.m_ctxt_cont
                            If pPart.m_indx_type = LawPartType.PART_TYPE_RVSE_IDST_LAWI_ISST_CHUL And Not pPart.m_pppp_lawi Is Nothing Then
                                currContent = pPart.m_pppp_lawi.m_ctxt_cont + currContent
                            End If
                        End If
                        Dim stLen As Integer = 0
                        ' When the previous entry comes from the same part, the search skips as
                        ' many characters as that entry's text has, so a repeated expression is
                        ' not found at the earlier place.
                        If indexReferList.Count > 0 AndAlso indexReferList(indexReferList.Count - 1).request_index = full_index_desc Then
                            stLen = indexReferList(indexReferList.Count - 1).contents.Length
                            If currContent.Length > stLen Then
                                currContent = currContent.Substring(stLen)
                            End If
                        End If
                        If indexExpressionPostions.Count > j AndAlso contextContents_part.IndexOf(indexExpression_transed) >= 0 Then

                            ' Found in the whole text, not in the one cut by stLen: that is its position already.
                            nPos = contextContents_part.IndexOf(referContent, indexExpressionPostions(j))
                            If nPos < 0 Then
                                nPos = stLen + currContent.IndexOf(indexExpression_transed)
                            End If
                        Else

                            If currContent.IndexOf(indexExpression_transed) >= 0 Then
                                nPos = stLen + currContent.IndexOf(indexExpression_transed)
                                ' If the match lies before the previous entry, the search is
                                ' repeated from that entry's position, keeping positions in text
                                ' order.
                                If Not prev_linear_refer Is Nothing AndAlso nPos < prev_linear_refer.pos AndAlso currContent.Length > prev_linear_refer.pos Then
                                    If currContent.IndexOf(indexExpression_transed, prev_linear_refer.pos) >= 0 Then
                                        nPos = currContent.IndexOf(indexExpression_transed, prev_linear_refer.pos)
                                    End If

                                End If
                            ElseIf contextContents_part.IndexOf(indexExpression_transed) > 0 Then
                                nPos = contextContents_part.IndexOf(indexExpression_transed)
                            ElseIf currContent.IndexOf(referContent) >= 0 Then
                                nPos = stLen + currContent.IndexOf(referContent)
                            ElseIf contextContents_part.IndexOf(referContent) > 0 Then
                                nPos = contextContents_part.IndexOf(referContent)
                            ElseIf Not prev_linear_refer Is Nothing AndAlso prev_linear_refer.pos > 0 Then
                                nPos = prev_linear_refer.pos + prev_linear_refer.contents.Length
                            End If

                        End If
                    Else
                        If Not prev_linear_refer Is Nothing Then
                            nPos = prev_linear_refer.pos + prev_linear_refer.contents.Length
                        End If
                    End If

                Catch ex1 As ThreadAbortException
                Catch ex2 As ThreadInterruptedException
                Catch ex As Exception
                    Call UtilLog.DateLog(ex)
                End Try

                ' Range items are added before the current entry, so they sit between the range's
                ' two ends in the list; law_name may become the previous law name here.
                updateLinearIndex(indexReferList, full_index_desc, indexExpression_last, indexExpression_check_valid, indexExpression_transed,
                                  referValue_lastValid, pPart.m_pos_list, pPart.m_pos_para, nPos, referLawType, law_name, lawName_last)
                Dim part_contents As String = indexExpression_transed
                part_contents = UtilString.removeMatches(part_contents, "(^(" + PatternDefined.PTTN_CTXT_INDX_CONJECTION + ")|(" + PatternDefined.PTTN_CTXT_INDX_CONJECTION + ")$)")

                Dim currIndxRefer As New IndexReferData(indexExpression_transed, full_index_desc,
                                                        indexExpression_check_valid, pPart.m_pos_list, pPart.m_pos_para, nPos, referLawType, law_name)

                ' An index with no law name that follows an other-law entry of the same part may
                ' belong to that law. The checks below decide between sameRefer, which makes it an
                ' other-law reference, and cntRefer, which keeps it as this law's.
                If j > 0 AndAlso indexReferList.Count > 0 AndAlso Not indexReferList(indexReferList.Count - 1) Is Nothing AndAlso Not prev_linear_refer Is Nothing AndAlso prev_linear_refer.type = IndexReferData.ReferLawType.LAW AndAlso currIndxRefer.type = IndexReferData.ReferLawType.THIS Then
                    Dim noCheck As Boolean = False
                    Dim firstLaw As String = UtilString.getFirstMatch(referContent, PatternDefined.PTTN_CTXT_INDX_LAW_ABBR)

                    ' An index written with a law-type word that matches the edited law's type,
                    ' and with no same-law word in front, refers to this law.
                    If firstLaw.Trim.Length > 0 AndAlso Not MainLawData Is Nothing AndAlso Not UtilString.hasMatches(referContent, "^" + PatternDefined.PTTN_CTXT_INDX_SAME_FORE) Then
                        Dim firstLawType As LawType = UtilContents.ConvertStrToLawType(firstLaw)
                        If Not MainViewData Is Nothing AndAlso firstLawType = MainViewData.LawType Then
                            noCheck = True
                        End If
                    End If

                    Dim checkPattern As String = "(((" + PatternDefined.PTTN_CTXT_INDX_SAME_FORE + ")\s?)[(" + PatternDefined.PTTN_CTXT_INDX_LAW_ABBR + ")|(" + PatternDefined.CMMD_PTTN_ABBR_INDX + ")]\s?)(" + PatternDefined.PTTN_CTXT_INDX_SUBLAW_ABBR +
                        ")?"

                    ' If "에 따라", "의 규정에 의", "의 규정에 따" or "에 따른" appears between the end of the
                    ' previous entry and the current one, the current index is this law's.
                    If Not noCheck And contextContents_part.IndexOf(prev_linear_refer.contents) >= 0 AndAlso Not UtilString.hasMatches(referContent, checkPattern) Then
                        Dim compareIndex As Integer = contextContents_part.IndexOf(prev_linear_refer.contents) + prev_linear_refer.contents.Length
                        Dim IndexOf_referContext As Integer = contextContents_part.IndexOf(indexExpression_check_valid)

                        If IndexOf_referContext >= 0 And compareIndex < nPos Then
                            nPos = IndexOf_referContext + indexExpression_check_valid.Length
                        End If

                        If compareIndex < nPos Then

                            If nPos > contextContents_part.Length Then
                                nPos = contextContents_part.Length
                            End If
                            Dim compare_value = contextContents_part.Substring(compareIndex, nPos - compareIndex)
                            If compare_value.IndexOf("에 따라") >= 0 And compare_value.IndexOf("에 따라") < compare_value.IndexOf(referContent) Or compare_value.IndexOf("의 규정에 의") >= 0 And compare_value.IndexOf("의 규정에 의") < compare_value.IndexOf(referContent) Or compare_value.IndexOf("의 규정에 따") >= 0 And compare_value.IndexOf("의 규정에 따") < compare_value.IndexOf(referContent) Or compare_value.IndexOf("에 따른") >= 0 And compare_value.IndexOf("에 따른") < compare_value.IndexOf(referContent) Then
                                noCheck = True
                            End If
                        End If
                    End If

                    If Not noCheck And prev_linear_refer.request_index = full_index_desc And prev_linear_refer.para = currIndxRefer.para Then
                        '동일한 조문내에서 동일한 인덱스 순번으로 존재한 경우 동일 리스트인 경우
                        Dim tempContentsBase As String = contextContents_part
                        Dim nLoopCount As Integer = 0
                        ' Removes parenthesised text before matching. After more than 100 removals
                        ' the whole method returns, leaving the remaining expressions unrecorded.
                        While tempContentsBase.IndexOf("(") >= 0 And UtilString.indexOf(tempContentsBase, ")", "(") > 0
                            tempContentsBase = tempContentsBase.Substring(0, tempContentsBase.IndexOf("(")) + tempContentsBase.Substring(UtilString.indexOf(tempContentsBase, ")", "(") + 1)
                            nLoopCount += 1
                            If nLoopCount > 100 Then
                                Return
                            End If
                        End While
                        ' Matches the previous entry's text, an optional conjunction and the
                        ' current text written next to each other.
                        Dim pattern As String = "(" + indexReferList(indexReferList.Count - 1).contents + "(\s)?(" + PatternDefined.PTTN_CTXT_INDX_CONJECTION + ")?(\s)?" + indexExpression_transed + ")"
                        Dim pText As New Regex(pattern)
                        tempContentsBase = UtilString.TrimDblSpace(tempContentsBase)

                        ' Tests further only an entry at least 8 characters past the end of the
                        ' previous one; a closer entry falls straight through to sameRefer. A
                        ' previous entry at position 10 with 5 characters needs position 23 or
                        ' more.
                        If currIndxRefer.pos >= prev_linear_refer.pos + prev_linear_refer.contents.Length + 8 Then
                            If pText.IsMatch(tempContentsBase) And Not indexExpression_transed.Contains("시행령") And Not indexExpression_transed.Contains("시행규칙") Then
                                '바로 전에 존재하는 권한 범위 법령이면 같은 법령으로 변환시
                                GoTo sameRefer
                            End If
                            If posStartList.Count > j Then
                                Dim posStartV As String = posStartList(j).Trim
                                Dim checkSameFormReferPttn = "^((" + PatternDefined.PTTN_CTXT_INDX_SAME_FORE + ")(\s?(" + PatternDefined.PTTN_CTXT_INDX_LAW_ABBR + ")))"

                                If UtilString.hasMatches(posStartV, checkSameFormReferPttn) Then
                                    GoTo sameRefer
                                End If
                            End If

                            ' Goes to cntRefer unless the previous entry's index differs from its
                            ' text and the current raw text starts with a same-law word. In that
                            ' case it also falls into sameRefer.
                            If prev_linear_refer.refer_index.Equals(prev_linear_refer.contents) OrElse posStartList.Count <= j OrElse Not UtilString.hasMatches(posStartList(j).Trim, "^" + PatternDefined.PTTN_CTXT_INDX_SAME_FORE) Then

                                GoTo cntRefer

                            End If

                        End If

sameRefer:
                        ' From here on, the current index is taken to belong to the previous
                        ' entry's law.
                        currIndxRefer.type = IndexReferData.ReferLawType.LAW
                        Dim refer_law_name As String = referValue.Trim()

                        Dim checkRegex As String = "^((" + PatternDefined.PTTN_CTXT_INDX_SAME_FORE + ")(\s?(" + PatternDefined.PTTN_CTXT_INDX_LAW_ABBR + "))(\s?(" + PatternDefined.PTTN_CTXT_INDX_SUBLAW_ABBR + ")))"

                        Dim abbrLawType_same As String = UtilString.getFirstMatch(refer_law_name, checkRegex)

                        ' With a same-law word, a law-type word and a subordinate-law word, the
                        ' written name swaps the previous subordinate word for the current one.
                        ' "A법 시행령" with "시행규칙" gives "A법 시행규칙" if the pattern matches those words;
                        ' otherwise both names are copied.
                        If Not abbrLawType_same Is Nothing AndAlso abbrLawType_same.Length > 0 Then
                            Dim abbrLawType_before As String = UtilString.getFirstMatch(referValue.Trim(), "(" + PatternDefined.PTTN_CTXT_INDX_SUBLAW_ABBR + ")")

                            Dim abbrLawType_target As String = UtilString.getFirstMatch(prev_linear_refer.contents.Trim(), "(" + PatternDefined.PTTN_CTXT_INDX_SUBLAW_ABBR + ")")

                            If abbrLawType_target.Trim.Length > 0 Then
                                currIndxRefer.law_name_ori = prev_linear_refer.law_name_ori.Replace(abbrLawType_target, "").Trim() + " " + abbrLawType_before
                            Else
                                currIndxRefer.law_name_ori = prev_linear_refer.law_name_ori + " " + abbrLawType_before
                            End If
                        Else
                            currIndxRefer.law_name_ori = prev_linear_refer.law_name_ori
                            currIndxRefer.law_name = prev_linear_refer.law_name
                        End If
                        currIndxRefer.abbr_lawType = prev_linear_refer.abbr_lawType

                        parseTexts.Clear()
                        partTypeList_lastValid.Clear()
                        Call IndexParser.PARSE_ITEM_FROM_ROW(prev_linear_refer.refer_index, parseTexts, partTypeList_lastValid)

                        ' When both first levels lie in JO..SSMO (조 to 세세목) and differ, the higher
                        ' levels of the previous index are prepended. Example: previous
                        ' "제3조제1항" and current "제2호" would give "제3조제1항제2호" if the parser
                        ' yields those items and types.
                        If partTypeList_lastValid.Count > 0 AndAlso partTypeList_lastValid(0) >= LawPartType.JO AndAlso partTypeList_lastValid(0) <= LawPartType.SSMO AndAlso partTypeList.Count > 0 AndAlso partTypeList(0) >= LawPartType.JO AndAlso partTypeList(0) <= LawPartType.SSMO AndAlso partTypeList(0) <> partTypeList_lastValid(0) Then
                            Dim addIndexExp As String = ""

                            For z = 0 To partTypeList_lastValid.Count - 1
                                If partTypeList_lastValid(z) = partTypeList(0) Then
                                    Exit For
                                Else
                                    addIndexExp += parseTexts(z)
                                End If
                            Next
                            currIndxRefer.refer_index = addIndexExp + referValue
                        End If

                    End If

                End If

cntRefer:
                ' Does not record an entry whose text occurs inside the PTTN_CTXT_INDX_SUBLAW_ABBR
                ' pattern string itself and whose index is blank.
                If currIndxRefer.contents.Trim.Length > 0 AndAlso PatternDefined.PTTN_CTXT_INDX_SUBLAW_ABBR.IndexOf(currIndxRefer.contents) >= 0 AndAlso currIndxRefer.refer_index.Trim.Length = 0 Then
                    '부칙회 부치1회 부치2회  또는 부치1의 절취선 한줄 제거
                Else
                    ' Adds equal entries, by IndexReferData's equality, only once. The state below
                    ' is updated even for a repeat.
                    If Not indexReferList.Contains(currIndxRefer) Then
                        ' Stores the part's latest revision-history date from
                        ' IndexParser.getRecentHistoryDate.
                        currIndxRefer.req_hist_ymd = IndexParser.getRecentHistoryDate(pPart)
                        indexReferList.Add(currIndxRefer)
                        '같은 법령에 대해 약칭이 있으면, 클릭시 이동 될 수 있도록
                        If abbr_lawType.Length > 0 Then
                            currIndxRefer.abbr_lawType = abbr_lawType
                        End If
                    End If

                    '법령명 설정
                    lawName_last = law_name
                    ' Carries the last text to the next expression, where the shorthand, range and
                    ' continuation logic read it.
                    referValue_last = referValue
                    referValue_lastValid = indexExpression_check_valid
                    '앞의 값
                    indexExpression_last = full_index_desc
                End If
            Next
        Catch ex1 As ThreadAbortException
        Catch ex2 As ThreadInterruptedException
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Filters references by type. An other-law reference that names the edited law, by law_name or
    ''' law_name_ori, counts as a reference to this law, as does one with no names and no
    ''' abbreviation type. Such a reference is returned only when THIS is asked for. With LawName
    ''' "A법", a LAW entry whose law_name is "A법" is returned for THIS and not for LAW.
    ''' </summary>
    Public Function getReferList(oriReferList As List(Of IndexReferData), referLawType As IndexReferData.ReferLawType) As List(Of IndexReferData)
        Dim refList As New List(Of IndexReferData)
        For Each refer As IndexReferData In oriReferList

            Dim bIsLawType As Boolean = refer.type = IndexReferData.ReferLawType.LAW
            Dim bThis As Boolean = refer.law_name = "" And refer.law_name_ori = "" And refer.abbr_lawType = ""
            If Not MainLawData Is Nothing AndAlso Not MainLawData.LawName Is Nothing AndAlso MainLawData.LawName.Length > 0 AndAlso (refer.law_name = MainLawData.LawName Or refer.law_name_ori = MainLawData.LawName) Then
                bThis = True
            End If

            If (bIsLawType And bThis) Then
                If referLawType = IndexReferData.ReferLawType.THIS Then
                    refList.Add(refer)
                End If
            ElseIf refer.type = referLawType Then
                refList.Add(refer)
            End If
        Next

        Return refList
    End Function

    ''' <summary>
    ''' Result of an existence check: HAS for found, OMIT for not found, and DELETE for found but
    ''' marked deleted.
    ''' </summary>
    Public Enum ReferLawReturnType
        HAS
        OMIT
        DELETE
    End Enum

    ''' <summary>
    ''' Returns HAS when some reference's index equals indexDesc or extends it, unless the extension
    ''' starts with "의". For "제3조", "제3조제1항" is found and "제3조의2" is not, and "제30조" does not start
    ''' with "제3조". The second test repeats this with blanks removed. OMIT results when nothing
    ''' matches, including for an empty list.
    ''' </summary>
    Public Function hasReferIndex(oriReferList As List(Of IndexReferData), indexDesc As String) As ReferLawReturnType
        For Each referData As IndexReferData In oriReferList

            If referData.refer_index = indexDesc Or referData.refer_index.IndexOf(indexDesc) = 0 And Not referData.refer_index.IndexOf(indexDesc + "의") = 0 Then
                Return ReferLawReturnType.HAS
            End If

            If UtilString.removeBlank(referData.refer_index) = UtilString.removeBlank(indexDesc) Or
                UtilString.removeBlank(referData.refer_index).IndexOf(UtilString.removeBlank(indexDesc)) = 0 And Not UtilString.removeBlank(referData.refer_index).IndexOf(UtilString.removeBlank(indexDesc) + "의") = 0 Then
                Return ReferLawReturnType.HAS
            End If
        Next

        Return ReferLawReturnType.OMIT
    End Function

    ''' <summary>
    ''' Looks up an index in the part tree, one level per call. The first part whose type and
    ''' description match the first item consumes that item from both lists, and the search
    ''' continues in its children. When nothing is left, or only one of 본문, 단서, 전단 or 후단, the result
    ''' is HAS, or DELETE when UserIntentController.hasDeleteIntent reports it for the part's
    ''' m_indx_else. OMIT means no part matched. The lists must be parallel and are changed in
    ''' place.
    ''' </summary>
    Public Function hasReferBodyIndex(pPartList As List(Of LawPart), indexDescList As List(Of String), indexTypeList As List(Of LawPartType)) As ReferLawReturnType
        If indexDescList.Count = 0 Then
            Return ReferLawReturnType.HAS
        End If
        For Each pPart In pPartList
            ' A 호 (HO) whose article has no printed 항 is looked up among the children of its
            ' first 항, which has no printed symbol.
            If indexTypeList(0) = LawPartType.HO AndAlso pPart.m_indx_type = LawPartType.HA AndAlso pPart.m_item_mno = 1 AndAlso Not pPart.m_is_indx_symb_prn Then Return hasReferBodyIndex(pPart.m_child_list, indexDescList, indexTypeList)

            ' Compares the description with IndexParser.getIndexDesc built from the part's type
            ' and numbers.
            If pPart.m_indx_type = indexTypeList(0) Then
                If IndexParser.getIndexDesc(pPart.m_indx_type, pPart.m_item_mno, pPart.m_item_sno).Equals(indexDescList(0)) Then
                    indexDescList.RemoveAt(0)
                    indexTypeList.RemoveAt(0)
                    If indexDescList.Count = 0 OrElse (indexDescList.Count = 1 AndAlso UtilString.contains(indexDescList(0), New String() {"본문", "단서", "전단", "후단"}, False)) Then
                        If Not pPart.m_indx_else Is Nothing AndAlso UserIntentController.hasDeleteIntent(pPart.m_indx_else.Trim()) Then
                            Return ReferLawReturnType.DELETE
                        End If
                        Return ReferLawReturnType.HAS
                    End If

                    Dim subRet As ReferLawReturnType = hasReferBodyIndex(pPart.m_child_list, indexDescList, indexTypeList)
                    Return subRet
                End If
            End If
        Next

        Return ReferLawReturnType.OMIT
    End Function

    ''' <summary>
    ''' Looks up a 별표 or 별지 reference among the attachments by their Current text. A 별지 text is
    ''' rewritten: "별지 제3호서식" becomes "3호서식", then "3호", then "서식 3호". The result is DELETE when the
    ''' matching attachment's title contains "삭제", HAS when it does not, and OMIT when none matches.
    ''' </summary>
    Public Function hasReferAtFmIndex(atFmAttachList As List(Of View.LawViewMainLawDataSub), indexDesc As String) As ReferLawReturnType
        If indexDesc.StartsWith("별지") Then
            indexDesc = indexDesc.Replace("별지 제", "")
            indexDesc = indexDesc.Replace("서식", "")
            indexDesc = "서식 " + indexDesc
        End If

        For Each pPart In atFmAttachList
            If pPart.Current.Trim.Equals(indexDesc.Trim) Then
                If pPart.LawTitle.Contains("삭제") Then
                    Return ReferLawReturnType.DELETE
                End If
                Return ReferLawReturnType.HAS
            End If
        Next

        Return ReferLawReturnType.OMIT
    End Function

    ''' <summary>
    ''' For the 별표 under lawKey whose title holds "(… 관련)", checks that each body index named before
    ''' "관련" exists in the body and that its text mentions the attachment's item name. Returns
    ''' "&lt;Current&gt;#&lt;messages&gt;" with messages joined by CR LF. It returns an empty string
    ''' when all is well, when the attachment is unknown, when the title names no body index, or
    ''' after an exception passed to UtilLog.DateLog.
    ''' </summary>
    Public Function checkATReferenceOnBody(lawKey As String) As String
        Dim errList As New List(Of String)

        Dim bodyHwpCtrl = New FrameWork.HwpControl.LEHwpEdit

        Try
            Dim atHwpData As View.LawViewMainLawDataSub = MainLawData.LawViewLawSubUtil(LawViewType.AT, Nothing).GetLawData(lawKey)
            If atHwpData Is Nothing Then
                '다른 로직으로 검증 유도
                Return ""
            End If

            Dim bBasTitle As String = atHwpData.LawTitle

            If bBasTitle.Contains("(") AndAlso bBasTitle.Substring(bBasTitle.IndexOf("(")).Contains("관련") Then

                ' A title "X(제3조제1항 관련)" gives "제3조제1항"; commas separate several indices.
                Dim bodyIndex As String = bBasTitle.Substring(bBasTitle.IndexOf("(") + 1)
                bodyIndex = bodyIndex.Substring(0, bodyIndex.IndexOf("관련")).Trim

                ' Loads the body's ORI_DATA HWP data so index text can be read from it.
                bodyHwpCtrl.UtilHwp.SetData(MainLawData.LawViewLawSubUtil(LawViewType.ORIGIN, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.ORI_DATA).HwpData)

                Dim indexList As New List(Of String)
                Dim indexPosList As New List(Of Integer)

                For Each currindexExpression As String In bodyIndex.Split(",")
                    Call IndexParser.getIncludedIndiesList(currindexExpression, indexList, indexPosList)
                Next

                For Each currindexExpression As String In indexList
                    Dim hasIndex As Boolean = False
                    Dim hasBackIndexForm As Boolean = False
                    Dim contextIndexList As New List(Of String)
                    Dim contextPartList As New List(Of LawPartType)
                    Call IndexParser.PARSE_ITEM_FROM_ROW(currindexExpression, contextIndexList, contextPartList)
                    If contextIndexList.Count > 0 Then
                        ' HwpPositionController.getIndexContents gives the body text at the parsed
                        ' index; empty text counts as the index not being found.
                        Dim contextData As String = HwpPositionController.getIndexContents(bodyHwpCtrl, contextIndexList)
                        If Not contextData Is Nothing AndAlso contextData.Length > 0 Then
                            hasBackIndexForm = True
                            If contextData.IndexOf(atHwpData.LawItemName) >= 0 Then
                                hasIndex = True
                            End If
                        End If
                    End If
                    ' A missing index gives a "존재하지 않습니다" message, and an index whose text lacks
                    ' the item name gives a "기술되어 있지 않습니다" message.
                    If Not hasBackIndexForm Then
                        errList.Add(String.Format("{0}{1} 존재하지 않습니다.", currindexExpression, UtilString.getPostPosition(currindexExpression)))
                    ElseIf Not hasIndex Then
                        errList.Add(String.Format("{0}에 ""{1}""{2} 기술되어 있지 않습니다.", currindexExpression, atHwpData.LawItemName, UtilString.getPostPosition(atHwpData.LawItemName)))
                    End If
                Next
            End If

            If errList.Count > 0 Then
                Dim errStr As String = ""
                For Each err As String In errList
                    If errStr.Length > 0 Then errStr = errStr & Chr(13) & Chr(10)
                    errStr = errStr & err

                Next
                Return atHwpData.Current & "#" & errStr
            Else
                Return ""
            End If

        Catch ex As Exception
            UtilLog.DateLog(ex)
        Finally
            If Not bodyHwpCtrl Is Nothing Then
                bodyHwpCtrl.Dispose()
            End If

        End Try

        Return ""
    End Function

    ''' <summary>
    ''' For the 서식 under lawKey, finds the first reference in the form's text to an article of the
    ''' edited law and checks that the body text at that article mentions the form. The form text is
    ''' read line by line into LawParts, references are collected with a separate FM checker and
    ''' resolved without HWP data. The result has checkATReferenceOnBody's
    ''' "&lt;Current&gt;#&lt;messages&gt;" form. An empty string means no problem, no such
    ''' reference, or an exception passed to UtilLog.DateLog.
    ''' </summary>
    Public Function checkFMReferenceOnBody(lawKey As String, fmHwpData As String) As String
        Dim errList As New List(Of String)

        Dim bodyHwpCtrl = New FrameWork.HwpControl.LEHwpEdit

        Try
            Dim atHwpData As View.LawViewMainLawDataSub = MainLawData.LawViewLawSubUtil(LawViewType.FM, Nothing).GetLawData(lawKey)
            If fmHwpData Is Nothing Then
                '다른 로직으로 검증 유도
                Return True
            End If

            bodyHwpCtrl.UtilHwp.SetData(MainLawData.LawViewLawSubUtil(LawViewType.ORIGIN, Nothing).GetLawData("").LawViewHwpData(LawWorkDetType.ORI_DATA).HwpData)

            Dim partList As New List(Of LawPart)
            Dim fmhwpCtrl As New FrameWork.HwpControl.LEHwpEdit
            Try
                ' Each non-blank line of the form becomes a plain-text LawPart. Until the first
                ' part is kept, lines that mention the form's item name or "별지 제<number>서식" are
                ' skipped. Exceptions while reading are ignored and the lines read so far are
                ' used.
                fmhwpCtrl.UtilHwp.SetData(fmHwpData)
                For Each content As String In fmhwpCtrl.UtilHwp.GetText().Split(NEWLINE_SEPERATE_SYMBOL, StringSplitOptions.RemoveEmptyEntries)
                    If content.Trim().Length = 0 Then
                        Continue For
                    End If
                    ' An item name "3호서식" gives the second text "별지 제3호서식".
                    If partList.Count = 0 And (content.IndexOf(atHwpData.LawItemName) >= 0 Or content.IndexOf("별지 제" + atHwpData.LawItemName.Replace("서식", "").Trim + "서식") >= 0) Then
                        Continue For
                    End If
                    Dim pLawPart As New LawPart
                    pLawPart.m_ctxt_type = LawCommonCd.ContextType.NoSymbolCode
                    pLawPart.m_ctxt_cont = content
                    partList.Add(pLawPart)
                Next
            Catch ex As Exception
            Finally
                fmhwpCtrl.Dispose()
            End Try

            Dim checkerNoActFmFm As New ReferenceContentsChecker(MainLawData, LawViewType.FM)
            Dim referDataList_afFm As New List(Of IndexReferData)
            ' With a null view, the MainLawData given to the constructor is kept.
            checkerNoActFmFm.getReferContentsList(referDataList_afFm, MainLawData.LawName, partList, Nothing)
            Dim referDataList_law = checkerNoActFmFm.getReferList(referDataList_afFm, IndexReferData.ReferLawType.LAW)

            Dim checkerBody As New ReferenceContentsChecker(MainLawData, LawViewType.FM)
            ' Only resolves law names: checkError is False and no HWP data is passed, so no error
            ' rows or links are made.
            checkerBody.setOtherLawHyperLink(referDataList_law, UtilContents.getLawTopTypeDesc(MainLawData.LawTopType), MainLawData.LawName, False, False, Nothing, -1)
            Dim sameReferData As IndexReferData = Nothing
            For Each afFmData In referDataList_law
                ' Checks only the first resolved reference to an article ("제…") of the edited law,
                ' matched by either name.
                If afFmData.refer_index.Length > 0 AndAlso afFmData.refer_index.Trim.StartsWith("제") AndAlso (afFmData.law_name.Trim.Equals(MainLawData.LawName.Trim) Or afFmData.law_name_ori.Trim.Equals(MainLawData.LawName.Trim)) Then
                    sameReferData = afFmData
                    Exit For
                End If
            Next

            If sameReferData Is Nothing Then Return ""

            Dim afFmIndexStr As String = sameReferData.refer_index
            Dim hasIndex As Boolean = False
            Dim hasBackIndexForm As Boolean = False
            Dim contextIndexList As New List(Of String)
            Dim contextPartList As New List(Of LawPartType)
            Call IndexParser.PARSE_ITEM_FROM_ROW(afFmIndexStr, contextIndexList, contextPartList)

            If contextIndexList.Count > 0 Then
                Dim contextData As String = HwpPositionController.getIndexContents(bodyHwpCtrl, contextIndexList)
                If Not contextData Is Nothing AndAlso contextData.Length > 0 Then
                    hasBackIndexForm = True
                    ' The article text must contain the item name or "별지 제<number>서식".
                    If contextData.IndexOf(atHwpData.LawItemName) >= 0 Or contextData.IndexOf("별지 제" + atHwpData.LawItemName.Replace("서식", "").Trim + "서식") >= 0 Then
                        hasIndex = True
                    End If
                End If
            End If
            If Not hasBackIndexForm Then
                errList.Add(String.Format("{0}{1} 존재하지 않습니다.", afFmIndexStr, UtilString.getPostPosition(afFmIndexStr)))
            ElseIf Not hasIndex Then
                errList.Add(String.Format("{0}에 ""{1}""{2} 기술되어 있지 않습니다.", afFmIndexStr, atHwpData.LawItemName, UtilString.getPostPosition(atHwpData.LawItemName)))
            End If

            If errList.Count > 0 Then
                Dim errStr As String = ""
                For Each err As String In errList
                    If errStr.Length > 0 Then errStr = errStr & Chr(13) & Chr(10)
                    errStr = errStr & err

                Next
                Return atHwpData.Current & "#" & errStr
            Else
                Return ""
            End If

        Catch ex As Exception
            UtilLog.DateLog(ex)
        Finally
            If Not bodyHwpCtrl Is Nothing Then
                bodyHwpCtrl.Dispose()
            End If

        End Try

        Return ""
    End Function
End Class
