''' <summary>
''' Small law texts typed into the HWP stand-in, and the parts the program's own parsers read from
''' them.
''' </summary>
Friend Module LawText

    Friend Const Title As String = "도로법"
    Friend Const Jo1 As String = "제1조(목적) 이 법은 도로에 관하여 규정한다."
    Friend Const Jo2 As String = "제2조(정의) ① 이 법에서 쓰는 용어의 뜻은 다음과 같다."
    Friend Const Ho1 As String = "1. 도로란 차와 사람이 다니는 길을 말한다."
    Friend Const Ho2 As String = "2. 차도란 차가 다니는 길을 말한다."
    Friend Const Hang2 As String = "② 그 밖의 용어는 대통령령으로 정한다."
    Friend Const Jo3 As String = "제3조(적용) 이 법은 제2조의 도로와 별표 1의 도로에 적용한다."

    Friend Function HwpData(ByVal ParamArray lines As String()) As String
        Using editor As New LEHwpEdit
            editor.UtilHwp.InsertText(String.Join(vbCrLf, lines))
            Return editor.UtilHwp.GetData()
        End Using
    End Function

    ''' <summary>
    ''' Parses body text as the article checks do: through the document parser of RevCoreData,
    ''' into the current (OriginalJoMun) or revised (ModifiedJoMun) part list.
    ''' </summary>
    Friend Function ParseBody(ByVal core As RevCoreData, ByVal workDetType As LawWorkDetType, ByVal ParamArray lines As String()) As List(Of LawPart)
        core.getDocumentParser(workDetType, LawViewType.BODY, False).toObject(HwpData(lines))
        If workDetType = LawWorkDetType.OriginalJoMun Then Return core.m_body_ctxt_data.OriginalPart.PartLawList
        Return core.m_body_ctxt_data.ModifiedPart.PartLawList
    End Function

    ''' <summary>The top-level parts of a part list, with their children reached from them.</summary>
    Friend Function TopParts(ByVal parts As List(Of LawPart)) As List(Of LawPart)
        Return parts.Where(Function(p) p.m_pppp_lawi Is Nothing).ToList()
    End Function

End Module

''' <summary>
''' The culture of the Korean Windows the program runs on: its patterns hold code page 949 characters.
''' </summary>
Public MustInherit Class KoreanCulture

    Protected Sub New()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("ko-KR")
    End Sub

End Class
