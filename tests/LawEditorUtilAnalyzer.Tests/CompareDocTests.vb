' Tests document comparison built by the factory for the DIFF view with REV work detail. Each test
' hands in two documents, runs AnalyzerExec, then reads the run colours back through
' HwpDoc.Colours. The manual comparison gets stored data and a separate work control, and colours
' only the differing words. The other comparison gets two live editor controls, and colours whole
' changed paragraphs. Both read their results from AzData's data strings after the editors are
' disposed.
Imports LawEditor.Util.Analyzer

''' <summary>
''' Document comparison (CompareDoc) as the comparison window runs it: the factory builds the
''' process for a workspace, the two documents are handed in, and AnalyzerExec colours what
''' differs: red in the current document, blue in the revised one, the rest black.
''' </summary>
Public Class CompareDocTests

    ''' <summary>
    ''' Red and Blue are the values RGB(255, 0, 0) and RGB(0, 0, 255) give, as read from a run's
    ''' TextColor attribute.
    ''' </summary>
    Private Const Red As Integer = 255
    Private Const Blue As Integer = 16711680

    ''' <summary>
    ''' The two texts differ only at indexes 2 and 3, so the loop over 0, 1, 4 and 5 expects no
    ''' colour at all.
    ''' </summary>
    Private Shared ReadOnly Current As String() = {"도로법 일부개정법률안", "도로법의 일부를 고친다.", "제1조 중 ""도로""를 ""길""로 한다.", "제2조를 삭제한다.", "부칙", "이 법은 공포한 날부터 시행한다."}
    Private Shared ReadOnly Revised As String() = {"도로법 일부개정법률안", "도로법의 일부를 고친다.", "제1조 중 ""도로""를 ""차도""로 한다.", "제3조를 신설한다.", "부칙", "이 법은 공포한 날부터 시행한다."}

    Private Shared Function NewProcess(ByVal type As LawAnalyzerType) As ProcessBase
        Dim list As New LawViewMainList
        Dim law As LawViewMainLawData = list.LawViewMainLawDataList
        law.LawViewLawSubUtil(LawViewType.BODY).LawDataAdd("문서비교", "문서비교", True, "", "", "", LawViewDataFileStateType.NONE, LawViewDataFileType.NONE)
        Return ProcessFactory.AnalyzerUtilCreate(type, list, law, LawViewType.DIFF, LawWorkDetType.REV)
    End Function

    <Fact>
    Public Sub StoredDocumentsGetTheirChangedCharactersColoured()
        ' A colour left from an earlier comparison is reset.
        Dim stored As String
        Using editor As LEHwpEdit = HwpDoc.Editor(Current)
            ' Colours a selection in the first, unchanged paragraph red, which index 0 of the
            ' later loop then expects to be gone.
            editor.UtilHwp.SelectText(0, 0, 0, 3)
            editor.UtilHwp.setFontColor(RGB(255, 0, 0))
            stored = editor.UtilHwp.GetData()
        End Using

        Dim process As ProcessBase = NewProcess(LawAnalyzerType.DIFF_COMPARE_MANUAL)
        Using work As New LEHwpEdit
            process.AzData.HwpCurHwpData = stored
            process.AzData.HwpRevHwpData = HwpDoc.Data(Revised)
            process.AzData.HwpWorkUCtrl = work.UtilHwp
            process.AnalyzerExec()
        End Using

        Dim cur = HwpDoc.Colours(process.AzData.HwpCurHwpData)
        Dim rev = HwpDoc.Colours(process.AzData.HwpRevHwpData)
        Assert.Equal(Current, cur.Select(Function(p) p.Text).ToArray())
        Assert.Equal(Revised, rev.Select(Function(p) p.Text).ToArray())
        For Each i As Integer In {0, 1, 4, 5}
            ' The four colourings joined give "" only when no run of that paragraph is red or blue
            ' on either side.
            Assert.Equal("", cur(i).Coloured(Red) & cur(i).Coloured(Blue) & rev(i).Coloured(Red) & rev(i).Coloured(Blue))
        Next
        ' Within a changed paragraph only the differing words change colour.
        Assert.Equal("""길""로", cur(2).Coloured(Red).Trim())
        Assert.Equal("""차도""로", rev(2).Coloured(Blue).Trim())
        ' Paragraph 3 differs throughout, so its whole text carries the colour.
        Assert.Equal(Current(3), cur(3).Coloured(Red))
        Assert.Equal(Revised(3), rev(3).Coloured(Blue))
    End Sub

    <Fact>
    Public Sub DocumentsInTheirEditorsGetWholeParagraphsColoured()
        Dim process As ProcessBase = NewProcess(LawAnalyzerType.DIFF_COMPARE)
        Using pub As LEHwpEdit = HwpDoc.Editor(Current), bill As LEHwpEdit = HwpDoc.Editor(Revised)
            process.AzData.HwpCurUCtrl = pub.UtilHwp
            process.AzData.HwpRevUCtrl = bill.UtilHwp
            process.AnalyzerExec()
        End Using

        Dim cur = HwpDoc.Colours(process.AzData.HwpCurHwpData)
        Dim rev = HwpDoc.Colours(process.AzData.HwpRevHwpData)
        ' With live editors the whole changed paragraph is coloured, not only its differing words.
        Assert.Equal(Current(2), cur(2).Coloured(Red))
        Assert.Equal(Revised(2), rev(2).Coloured(Blue))
        Assert.Equal("", cur(1).Coloured(Red) & rev(1).Coloured(Blue))
    End Sub

End Class
