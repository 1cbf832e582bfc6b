Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl

''' <summary>
''' 부칙 기본문서
''' The base document of a law's 부칙: the heading, the line of the law's number and date, the
''' enforcement article, then one article per kind a 부칙 holds (유효기간, 적용례, 특례, 경과조치,
''' 다른 법률의 개정, 다른 법령과의 관계, 폐지), with "⟶" where the writer fills in. Its callers
''' skip the first three lines and the last one, and compare 제2조 to 제7조 with entries 0 to 5
''' of the rest; what still equals the base document was not written by the user.
''' </summary>
Public Class ADEditorBase

    Private ReadOnly lawData As LawViewMainLawData

    Public Sub New(ByVal LawViewMainLawData As LawViewMainLawData)
        lawData = LawViewMainLawData
    End Sub

    ''' <summary>
    ''' The base 부칙 document as HWP data, worded for the law's kind (이 법은, 이 영은, ...).
    ''' </summary>
    Public Function ADBaseDocContentLoad() As String
        Dim lawName As String = ""
        If lawData IsNot Nothing Then
            lawName = UtilContents.getLawTypeAbbrDesc(lawData.LawTopType, lawData.LawType, If(lawData.LawLawTypeEtcName, ""))
        End If
        If lawName Is Nothing OrElse lawName.Trim.Length = 0 Then lawName = "법"
        Dim lawNameJosa As String = lawName & UtilString.getPostPosition(lawName, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, 2)

        Dim lines As String() = {
            ContentsDefined.DOCUMENT_COMMAND_AD_TITLE,
            String.Format("<{0} 제     호, 0000. 0. 0.>", lawName),
            String.Format("제1조(시행일) 이 {0} ⟶부터 시행한다.", lawNameJosa),
            String.Format("제2조(유효기간) 이 {0} ⟶까지 효력을 가진다.", lawNameJosa),
            "제3조(⟶에 관한 적용례) ⟶",
            "제4조(⟶에 관한 특례) ⟶",
            "제5조(⟶에 관한 경과조치) ⟶",
            String.Format("제6조(다른 {0}의 개정) ⟶ 일부를 다음과 같이 개정한다.", lawName),
            "제7조(다른 법령과의 관계) ⟶",
            String.Format("제8조(다른 {0}의 폐지) ⟶ 폐지한다.", lawName),
            "제9조(⟶ 폐지에 따른 적용례) ⟶",
            "제10조(⟶ 폐지에 따른 경과조치) ⟶",
            "제11조(⟶) ⟶"}

        Using adEditor As New LEHwpEdit
            adEditor.UtilHwp.InsertText(String.Join(vbCrLf, lines))
            Return adEditor.UtilHwp.GetData()
        End Using
    End Function

End Class
