' Turns an XML document into a flat list of LawPart items and can also write the same text,
' styled, into an HWP control. The constructor copies the revision data, work type and output type
' into inherited fields. parseContents then reads the XML in one pass. The "자치법규명" element becomes
' the title part. Each "조내용" element is cleaned and handed to parseTextToIndexPart, which appends
' parts to a shared list. After the pass, each part gets its child list, and the result is stored
' on the revision data for two work types. The HWP control is created before the loop and disposed
' in Finally.
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Com

Public Class OrdinBodyXMLParser
    Inherits XMLDocParser

    Private textCorrUtil As TextCorrectUtil

    ''' <summary>
    ''' The workspace list is taken only when revCoreData is not Nothing, so parseContents checks
    ''' m_wspc_data_list and m_rev_core_data for Nothing before every use.
    ''' </summary>
    Public Sub New(revCoreData As RevCoreData, workDetType As LawWorkDetType, OutDocumentType As OutDocumentType)
        Me.m_rev_core_data = revCoreData
        Me.m_subw_type = workDetType
        Me.m_out_doc_type = OutDocumentType
        If Not revCoreData Is Nothing Then
            Me.m_wspc_data_list = revCoreData.workspaceDataList 'RevCoreData.workspaceDataList
        End If
        Me.textCorrUtil = New TextCorrectUtil
    End Sub

    Public Overrides Function parseContents(ByVal xmlContents As String, Optional ByVal needToMakeHwpDoc As Boolean = True) As System.Collections.Generic.List(Of LawPart)

        ' prnt_lawi is a blank part that serves as the shared parent for the title and every body
        ' element in this call.
        Dim body_part_list As New List(Of LawPart), prnt_lawi As New LawPart
        Dim nsort_indx As Integer = 0
        Dim nitemlevl As Integer = Nothing
        Dim prev_item_levl As Integer = Nothing
        Dim prev_list_count As Integer = 0
        Dim error_detector As LawContentsErrorDetector = New LawContentsErrorDetector(Nothing)

        ' Position values stamped onto the title part; starr0 and sprt0 are also passed with every
        ' body element.
        Dim starr0 As Integer = 0, sprt0 As Integer = 0, sptn0 As Integer = 0

        Dim result As New bodyPartContexts

        Dim xmlReader As New System.Xml.XmlTextReader(New IO.StringReader(xmlContents))

        xmlReader.WhitespaceHandling = System.Xml.WhitespaceHandling.None
        ' With no resolver, external DTDs and entities are not fetched.
        xmlReader.XmlResolver = Nothing
        ' The first Read moves ReadState from Initial to Interactive; without it the While loop
        ' would never run.
        xmlReader.Read()
        If needToMakeHwpDoc Then Me.makesHwpCtrl() 'HwpCtrl 생성
        Dim nodeCount As Integer = 0
        ' On first show, the document is also loaded whole, only to count child nodes under
        ' "/LawService/조문", or else "/AdmRulService/조내용". With 12 such children the bar runs from
        ' 0 to 12 and steps once per "조내용" element.
        If LoadingHelper.bFirstShow = True Then
            Dim tmpXMLDoc As New System.Xml.XmlDocument
            tmpXMLDoc.XmlResolver = Nothing
            tmpXMLDoc.LoadXml(xmlContents)
            Dim parentNode As System.Xml.XmlNode = tmpXMLDoc.SelectSingleNode("/LawService/조문")
            If parentNode Is Nothing Then
                parentNode = tmpXMLDoc.SelectSingleNode("/AdmRulService/조내용")
            End If
            nodeCount = 0
            If Not parentNode Is Nothing Then
                nodeCount = parentNode.ChildNodes.Count
            End If

            LoadingHelper.ProgressBarInitSecond(0, nodeCount, 1) 'ProgressBar
            LoadingHelper.LoadingMessage("", UtilLawTypeNameCode.GetLawTypeData(Me.m_subw_type, LawTypeDataUtil.TypeStringType.eToualTypeString, False) & " 문서를 작성하고 있습니다.")
        End If

        Try

            ' Each branch either consumes an element with ReadInnerXml, which moves past it, or
            ' calls Read, so the loop always advances and stops at end of input.
            While xmlReader.ReadState = System.Xml.ReadState.Interactive

                If xmlReader.Name = "자치법규종류" And xmlReader.NodeType = System.Xml.XmlNodeType.Element Then
                    xmlReader.Read()

                ElseIf xmlReader.Name = "자치법규명" And xmlReader.NodeType = System.Xml.XmlNodeType.Element Then

                    Dim item_text As String = UtilString.removeCDATA(xmlReader.ReadInnerXml)

                    If m_rev_core_data IsNot Nothing AndAlso m_rev_core_data.workspaceDataList IsNot Nothing Then
                        item_text = IndexStyleUtil.RemoveRevisionHistory(item_text, Me.m_rev_core_data.workspaceDataList.LawMainDataType, False) 'RevisionHistory 시작, 끝 제거
                    End If

                    If m_rev_core_data IsNot Nothing Then Me.m_rev_core_data.m_doc_name = item_text

                    ' The level is reset to 0 and passed to NEW_CTXT_ITEM; a value above zero
                    ' afterwards is recorded as an error on the title part.
                    prev_item_levl = 0
                    Dim ctxt_item As LawPart = Nothing, part_law As LawPart = Nothing

                    If m_rev_core_data IsNot Nothing AndAlso m_rev_core_data.workspaceDataList IsNot Nothing Then
                        ctxt_item = IndexParser.NEW_CTXT_ITEM(item_text, prnt_lawi, Me.m_rev_core_data.workspaceDataList.LawMainDataType, prev_item_levl)
                    Else
                        ctxt_item = IndexParser.NEW_CTXT_ITEM(item_text, prnt_lawi, 0, prev_item_levl)
                    End If

                    If Not ctxt_item Is Nothing Then
                        ctxt_item.m_pos_list = starr0
                        ctxt_item.m_pos_para = sprt0
                        ctxt_item.m_pos_posi = sptn0
                        ctxt_item.m_sort_indx = nsort_indx
                        ctxt_item.m_item_levl = nitemlevl
                        If prev_item_levl > 0 Then ctxt_item.m_law_util.setError(prev_item_levl)
                        result.LawTitle = ctxt_item
                        ' Sort indexes are shared between the title and the body parts, so parts
                        ' built later continue counting from here.
                        nsort_indx += 1

                        If needToMakeHwpDoc Then u_styler.addContents(m_style_docx, item_text, ContextStyleType.BODY_TITLE)
                    End If

                ElseIf xmlReader.Name = "조내용" And xmlReader.NodeType = System.Xml.XmlNodeType.Element Then

                    If LoadingHelper.bFirstShow = True Then LoadingHelper.ProgressBarPerformStep("") 'ProgressBar

                    Dim item_text As String = UtilString.removeCDATA(xmlReader.ReadInnerXml())

                    ' Special characters are fixed first, then double spaces are trimmed, before
                    ' the text is split into lines.
                    item_text = TextCorrectUtil.updateSpecChars(item_text)

                    item_text = UtilString.TrimDblSpace(item_text)

                    Dim wkLawMainDataType As LawMainDataWorkType = LawMainDataWorkType.NONE

                    If Not Me.m_wspc_data_list Is Nothing Then wkLawMainDataType = Me.m_wspc_data_list.LawMainDataType 'LawWorkDataType.LAW_REVCORE / LawWorkDataType.ADMRUL_REVCORE
                    ' Lines are split on CR, LF or CRLF with empty entries dropped, so "a" CRLF
                    ' "b" gives two lines. The returned level is kept in prev_item_levl.
                    prev_item_levl = parseTextToIndexPart(error_detector, item_text, item_text.Split(New String() {Chr(13), Chr(10), vbCrLf}, StringSplitOptions.RemoveEmptyEntries), prnt_lawi, body_part_list, starr0, sprt0, nsort_indx, nitemlevl)
                    If item_text.Length > 0 Then

                        ' prev_list_count marks where this element's parts start. If the count
                        ' went from 5 to 8, parts 5 to 7 are linked by updateParentChildrenMap.
                        If (body_part_list.Count - prev_list_count) > 1 Then '2개 이상의 조문 item이 나온경우
                            Me.updateParentChildrenMap(body_part_list, prev_list_count)
                        End If

                        Dim item_contents As String = UtilString.removeCDATA(item_text.Trim)
                        If needToMakeHwpDoc Then
                            ' Blank lines and a bare "</img>" line are not written; every other
                            ' line with text left after NTrim goes in as CONTENTS style.
                            For Each itemCont As String In item_contents.Split(New String() {Chr(13), Chr(10), vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                                If itemCont.Trim.Length = 0 Then
                                    Continue For
                                ElseIf itemCont.Trim = "</img>" Then 'ko_new_img
                                    Continue For
                                ElseIf UtilString.NTrim(itemCont.Trim, False).Length > 0 Then
                                    u_styler.addContents(m_style_docx, itemCont.Trim, ContextStyleType.CONTENTS)
                                End If
                            Next
                        End If

                    End If
                    ' Updated after every element, even one with empty text, so the next element's
                    ' range starts at the right index.
                    prev_list_count = body_part_list.Count

                Else
                    xmlReader.Read()
                End If

            End While

            ' Each part's m_child_list is replaced by all parts that FindLowList accepts for it,
            ' which makes a full list scan per part.
            Dim finder As New LawFindUtil()
            For Each lawi As LawPart In body_part_list
                finder.LawPart = lawi
                Dim lowList = body_part_list.FindAll(New System.Predicate(Of LawPart)(AddressOf finder.FindLowList))
                lawi.m_child_list = lowList
            Next

            result.PartLawList = body_part_list
            ' Only these two work types store the result on the revision data, when there is one.
            ' For any other type the parts are still returned but not stored.
            If m_rev_core_data IsNot Nothing AndAlso Me.m_subw_type = LawWorkDetType.OriginalJoMun Then
                m_rev_core_data.m_body_ctxt_data.OriginalPart = result
            ElseIf m_rev_core_data IsNot Nothing AndAlso Me.m_subw_type = LawWorkDetType.ModifiedJoMun Then
                m_rev_core_data.m_body_ctxt_data.ModifiedPart = result
            End If
        Catch e As Threading.ThreadAbortException

        Catch e As Threading.ThreadInterruptedException

        Catch ex As Exception
            ' Abort and interrupt exceptions are caught without logging; any other exception is
            ' logged and rethrown. Finally still closes the reader and disposes the HWP control.
            UtilLog.DateLog(ex)
            Throw ex
        Finally
            xmlReader.Close()
            ' Disposal runs even when needToMakeHwpDoc was False and no control was made.
            Me.disposeHwpCtrl()
        End Try

        Return body_part_list
    End Function

End Class
