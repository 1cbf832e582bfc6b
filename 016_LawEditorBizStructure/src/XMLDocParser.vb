' Two jobs live here. parseContents finds the first element whose name marks a known service
' format, builds the matching body parser subclass, hands it the corrected XML and copies its
' styled document back. The second job rebuilds a part tree from serialized XML. toLawPartObject
' adds an XML declaration if needed and calls toLawPartPartRoot, which fills a bodyPartContexts.
' toLawPartList and toLawPart call each other, each reading the substring cut out by ReadOuterXml
' with its own reader, so nested ChildPartList elements become nested child lists with parent
' links. Every part rebuilt this way has m_is_exist_ori set.
Imports LawEditor.FrameWork.Com

Public Class XMLDocParser
    Inherits KlawDocParser

    ''' <summary>
    ''' Leaves all inherited fields at their defaults.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Unlike the other constructors, this one also stores the view type.
    ''' </summary>
    Public Sub New(revCoreData As RevCoreData, workDetType As LawWorkDetType, viewType As LawViewType, OutDocumentType As OutDocumentType)
        Me.m_rev_core_data = revCoreData
        Me.m_subw_type = workDetType
        Me.m_view_type = viewType
        Me.m_out_doc_type = OutDocumentType
        If Not revCoreData Is Nothing Then
            Me.m_wspc_data_list = revCoreData.workspaceDataList 'RevCoreData.workspaceDataList
        End If
    End Sub

    Public Overrides Function simpleStyle(ByVal docContents As String) As String

    End Function

    Public Overrides Function parseContents(ByVal xmlContents As String, Optional ByVal needToMakeHwpDoc As Boolean = True) As System.Collections.Generic.List(Of LawPart)
        Dim result As List(Of LawPart) = Nothing
        Dim xmlReader As New System.Xml.XmlTextReader(New IO.StringReader(xmlContents))

        Try
            ' The reader scans the uncorrected text only to find the root name; the corrected copy
            ' is what the chosen body parser reads.
            Dim xmlContCor As String = UtilString.correctXMLContents(xmlContents)

            xmlReader.WhitespaceHandling = System.Xml.WhitespaceHandling.None
            xmlReader.XmlResolver = Nothing
            xmlReader.Read()
            While xmlReader.ReadState = System.Xml.ReadState.Interactive

                If xmlReader.NodeType = System.Xml.XmlNodeType.Element Then

                    Dim body_parser As XMLDocParser = Nothing

                    ' Only the first matching element is dispatched. Both "AdmRulService" and
                    ' "AmdRulService" go to AdmrulBodyXMLParser.
                    If xmlReader.Name = "법령" Then

                        body_parser = New LsiBodyXMLParser(Me.m_rev_core_data, Me.m_subw_type, m_out_doc_type)
                    ElseIf xmlReader.Name = "AdmRulService" Then
                        body_parser = New AdmrulBodyXMLParser(Me.m_rev_core_data, Me.m_subw_type, m_out_doc_type)
                    ElseIf xmlReader.Name = "AmdRulService" Then
                        body_parser = New AdmrulBodyXMLParser(Me.m_rev_core_data, Me.m_subw_type, m_out_doc_type)
                    ElseIf xmlReader.Name = "LawService" Then
                        body_parser = New OrdinBodyXMLParser(Me.m_rev_core_data, Me.m_subw_type, m_out_doc_type)
                    End If

                    ' After one delegation the loop ends. If no element name matches, result stays
                    ' Nothing.
                    If body_parser IsNot Nothing Then
                        result = body_parser.parseContents(xmlContCor, needToMakeHwpDoc)
                        ' Copies the subparser's styled document reference so callers holding this
                        ' instance can reach it.
                        Me.m_style_hwpd_ori = body_parser.m_style_hwpd_ori
                        Exit While
                    End If
                End If
                ' Read moves into child nodes, so a matching element nested below the root is
                ' still found.
                xmlReader.Read()
            End While

        Catch e As Threading.ThreadAbortException

        Catch e As Threading.ThreadInterruptedException

        Catch ex As Exception
            UtilLog.DateLog(ex)
            Throw ex
        Finally
            xmlReader.Close()
            xmlReader = Nothing
        End Try
        Return result
    End Function

    Public Function toLawPartObject(ByVal xmlContents) As bodyPartContexts
        Dim result As New bodyPartContexts

        xmlContents = UtilString.correctXMLContents(xmlContents)

        Try

            xmlContents = UtilString.correctXMLContents(xmlContents)

            ' A declaration is prepended unless the trimmed text starts with "<?xml", "<xml" or
            ' "<MXL".
            If (Not xmlContents.Trim.StartsWith("<?xml")) And (Not xmlContents.Trim.StartsWith("<xml")) And (Not xmlContents.Trim.StartsWith("<MXL")) Then
                xmlContents = "<?xml version=""1.0"" encoding=""UTF-8"" standalone=""no"" ?>" & xmlContents
            End If

            result = toLawPartPartRoot(xmlContents)
        Catch e As Threading.ThreadAbortException

        Catch ex As Exception
            ' Here any exception is logged and Nothing is returned, while the methods it calls
            ' rethrow.
            UtilLog.DateLog(ex)
            Return Nothing
        Finally

        End Try

        Return result
    End Function

    '   <LawPart>
    '     <ContextType>1</ContextType>
    '     <ContextContents>제1조(목적)</ContextContents>
    '     <IdxType>2</IdxType>
    Public Function toLawPartPartRoot(ByVal xmlContents) As bodyPartContexts
        ' Each known element is cut out whole with ReadOuterXml, which also moves the reader past
        ' it. Elements that are absent leave their property at the bodyPartContexts default.
        Dim result As New bodyPartContexts
        Dim xmlReader As New System.Xml.XmlTextReader(New IO.StringReader(xmlContents))

        Try
            xmlReader.WhitespaceHandling = System.Xml.WhitespaceHandling.None
            xmlReader.XmlResolver = Nothing
            xmlReader.Read()
            While xmlReader.ReadState = System.Xml.ReadState.Interactive

                If xmlReader.NodeType = System.Xml.XmlNodeType.Element Then
                    If xmlReader.Name = "LawTitle" Then
                        Dim xmlStr As String = xmlReader.ReadOuterXml()
                        result.LawTitle = toLawPart(xmlStr)
                    ElseIf xmlReader.Name = "PreLaw" Then
                        Dim xmlStr As String = xmlReader.ReadOuterXml()
                        result.PreLaw = toLawPart(xmlStr)
                    ElseIf xmlReader.Name = "PartLawList" Then
                        Dim xmlStr As String = xmlReader.ReadOuterXml()
                        ' No parent is passed, so top-level parts get no parent link.
                        result.PartLawList = toLawPartList(Nothing, xmlStr)
                    Else
                        xmlReader.Read()
                    End If
                Else
                    xmlReader.Read()
                End If

            End While


        Catch e As Threading.ThreadAbortException

        Catch e As Threading.ThreadInterruptedException

        Catch ex As Exception
            UtilLog.DateLog(ex)
            Throw ex
        Finally
            xmlReader.Close()
            xmlReader = Nothing

        End Try

        Return result
    End Function

    '   <LawPart>
    '     <ContextType>1</ContextType>
    '     <ContextContents>제1조(목적)</ContextContents>
    '     <IdxType>2</IdxType>
    Public Function toLawPartList(ByVal parentPart As LawPart, xmlContents As String) As List(Of LawPart)
        ' ReadOuterXml consumes each LawPart with its descendants, so nested LawPart elements are
        ' not picked up at this level; toLawPart handles them through ChildPartList.
        Dim result As New List(Of LawPart)
        Dim xmlReader As New System.Xml.XmlTextReader(New IO.StringReader(xmlContents))

        Try

            xmlReader.WhitespaceHandling = System.Xml.WhitespaceHandling.None
            xmlReader.XmlResolver = Nothing
            xmlReader.Read()
            While xmlReader.ReadState = System.Xml.ReadState.Interactive
                If xmlReader.NodeType = System.Xml.XmlNodeType.Element Then
                    If xmlReader.Name = "LawPart" Then
                        Dim xmlStr As String = xmlReader.ReadOuterXml()

                        Dim lpart As LawPart = toLawPart(xmlStr)
                        If Not lpart Is Nothing Then
                            result.Add(lpart)
                            ' The parent link is set only when a parent is given; toLawPart passes
                            ' itself so that its children point back to it.
                            If Not parentPart Is Nothing Then
                                lpart.m_pppp_lawi = parentPart
                            End If
                        End If
                    Else
                        xmlReader.Read()
                    End If
                Else
                    xmlReader.Read()
                End If
            End While

        Catch e As Threading.ThreadAbortException

        Catch e As Threading.ThreadInterruptedException

        Catch ex As Exception
            UtilLog.DateLog(ex)
            Throw ex
        Finally
            xmlReader.Close()
            xmlReader = Nothing

        End Try

        Return result
    End Function

    '   <LawPart>
    '     <ContextType>1</ContextType>
    '     <ContextContents>제1조(목적)</ContextContents>
    '     <IdxType>2</IdxType>
    Public Function toLawPart(ByVal xmlContents) As LawPart
        Dim result As New LawPart
        Dim xmlReader As New System.Xml.XmlTextReader(New IO.StringReader(xmlContents))

        Try
            xmlReader.WhitespaceHandling = System.Xml.WhitespaceHandling.None
            xmlReader.XmlResolver = Nothing
            xmlReader.Read()

            While xmlReader.ReadState = System.Xml.ReadState.Interactive
                If xmlReader.NodeType = System.Xml.XmlNodeType.Element Or xmlReader.NodeType = System.Xml.XmlNodeType.CDATA Then
                    If xmlReader.Name = "ContextType" Then
                        ' For each field element, ReadInnerXml returns its content and moves past
                        ' it, and removeCDATA strips the CDATA wrapper.
                        result.m_ctxt_type = UtilString.removeCDATA(xmlReader.ReadInnerXml())
                    ElseIf xmlReader.Name = "ContextContents" Then
                        result.m_ctxt_cont = UtilString.removeCDATA(xmlReader.ReadInnerXml())
                    ElseIf xmlReader.Name = "IdxType" Then
                        result.m_indx_type = UtilString.removeCDATA(xmlReader.ReadInnerXml())
                    ElseIf xmlReader.Name = "IdxNo" Then
                        result.m_item_mno = UtilString.removeCDATA(xmlReader.ReadInnerXml())
                    ElseIf xmlReader.Name = "IdxSubNo" Then
                        result.m_item_sno = UtilString.removeCDATA(xmlReader.ReadInnerXml())
                    ElseIf xmlReader.Name = "IdxSymbol" Then
                        result.m_indx_symb = UtilString.removeCDATA(xmlReader.ReadInnerXml())
                    ElseIf xmlReader.Name = "IdxSymbolDesc" Then
                        result.m_indx_symb_desc = UtilString.removeCDATA(xmlReader.ReadInnerXml())
                    ElseIf xmlReader.Name = "IdxSymbolPrintYN" Then
                        result.m_is_indx_symb_prn = UtilString.removeCDATA(xmlReader.ReadInnerXml())
                    ElseIf xmlReader.Name = "UnformalSymbolTypeDesc" Then
                        result.m_unfl_symb_desc = UtilString.removeCDATA(xmlReader.ReadInnerXml())
                    ElseIf xmlReader.Name = "NewCreatedYN" Then
                        result.m_is_new_yn = UtilString.removeCDATA(xmlReader.ReadInnerXml())
                    ElseIf xmlReader.Name = "IdxEtcCont" Then
                        result.m_indx_else = UtilString.removeCDATA(xmlReader.ReadInnerXml())

                    ElseIf xmlReader.Name = "nList" Then
                        ' The document position fields are read back the same way as the other
                        ' fields.
                        result.m_pos_list = UtilString.removeCDATA(xmlReader.ReadInnerXml())
                    ElseIf xmlReader.Name = "nPara" Then
                        result.m_pos_para = UtilString.removeCDATA(xmlReader.ReadInnerXml())
                    ElseIf xmlReader.Name = "nPage" Then
                        result.m_pos_page = UtilString.removeCDATA(xmlReader.ReadInnerXml())
                    ElseIf xmlReader.Name = "nLine" Then
                        result.m_pos_lnum = UtilString.removeCDATA(xmlReader.ReadInnerXml())
                    ElseIf xmlReader.Name = "nPos" Then
                        result.m_pos_posi = UtilString.removeCDATA(xmlReader.ReadInnerXml())

                    ElseIf xmlReader.Name = "LawContType" Then
                        result.m_cont_type = UtilString.removeCDATA(xmlReader.ReadInnerXml())
                    ElseIf xmlReader.Name = "CellUpperIndexDesc" Then
                        result.m_cell_uppr_indx = UtilString.removeCDATA(xmlReader.ReadInnerXml())
                    ElseIf xmlReader.Name = "ChildPartList" Then
                        Dim xmlStr As String = xmlReader.ReadOuterXml()
                        ' Recursion depth follows the nesting depth of ChildPartList elements in
                        ' the input.
                        result.m_child_list = toLawPartList(result, xmlStr)
                    Else
                        xmlReader.Read()
                    End If

                Else
                    xmlReader.Read()
                End If
            End While

        Catch e As Threading.ThreadAbortException

        Catch e As Threading.ThreadInterruptedException

        Catch ex As Exception
            UtilLog.DateLog(ex)
            Throw ex
        Finally
            xmlReader.Close()
            xmlReader = Nothing
        End Try

        ' Marks every part built here, children included, since each child is itself built by this
        ' method.
        result.m_is_exist_ori = True

        Return result
    End Function

End Class
