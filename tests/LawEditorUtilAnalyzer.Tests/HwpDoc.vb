Imports System.Xml

''' <summary>
''' Small documents typed into the HWP stand-in, and the colours of their text read back from the
''' stand-in's data (base64 of its XML: a p element per paragraph, a t element per run).
''' </summary>
Friend Module HwpDoc

    Friend Class Paragraph
        Friend Text As String = ""
        Friend Style As String = ""
        Friend Runs As New List(Of Tuple(Of String, Integer))

        ''' <summary>The text of the runs in that colour, joined.</summary>
        Friend Function Coloured(ByVal colour As Integer) As String
            Return String.Concat(Runs.Where(Function(r) r.Item2 = colour).Select(Function(r) r.Item1))
        End Function
    End Class

    Friend Function Editor(ByVal ParamArray lines As String()) As LEHwpEdit
        Dim edit As New LEHwpEdit
        edit.UtilHwp.InsertText(String.Join(vbCrLf, lines))
        edit.UtilHwp.MoveToBegin()
        Return edit
    End Function

    Friend Function Data(ByVal ParamArray lines As String()) As String
        Using edit As LEHwpEdit = Editor(lines)
            Return edit.UtilHwp.GetData()
        End Using
    End Function

    Friend Function Colours(ByVal hwpData As String, Optional ByVal item As String = "TextColor") As List(Of Paragraph)
        Dim doc As New XmlDocument
        doc.LoadXml(Text.Encoding.UTF8.GetString(Convert.FromBase64String(hwpData)).Split(ChrW(0))(0))
        Dim paras As New List(Of Paragraph)
        For Each p As XmlElement In doc.DocumentElement.SelectNodes("p")
            Dim para As New Paragraph With {.Style = p.GetAttribute("style")}
            For Each t As XmlElement In p.SelectNodes("t")
                Dim value As String = t.GetAttribute(item)
                para.Runs.Add(Tuple.Create(t.InnerText, If(value = "", 0, CInt(value))))
                para.Text &= t.InnerText
            Next
            paras.Add(para)
        Next
        Return paras
    End Function

End Module
