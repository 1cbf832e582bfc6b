Public Class BinarySerializeHelper
    ''' <summary>
    ''' Objectを指定した FilePath にシリアライズする
    ''' </summary>
    Public Shared Sub Serialize(Of T)(ByVal filePath As String, ByVal data As T)
        Dim binaryFormatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
        Using fileStream As System.IO.FileStream = System.IO.File.Open(filePath, System.IO.FileMode.Create)
            binaryFormatter.Serialize(fileStream, data)
        End Using
    End Sub
    ''' <summary>
    ''' シリアライズされたオブジェクトを逆シリアライズする
    ''' </summary>
    Public Shared Function Deserialize(Of T As Class)(ByVal filePath As String) As T
        Dim binaryFormatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
        Dim retObj As T
        Using fileStream As System.IO.FileStream = System.IO.File.OpenRead(filePath)
            retObj = TryCast(binaryFormatter.Deserialize(fileStream), T)
        End Using
        Return retObj
    End Function

End Class
Public NotInheritable Class ContentsDefined
    Public Shared ReadOnly DOCUMENT_COMMAND_AD_TITLE As String = "부      칙"
    Public Shared ReadOnly DOCUMENT_COMMAND_AD_TITLE_TRIM As String = "부칙"
    Public Shared ReadOnly DOCUMENT_COMMAND_WORDS_SERCH2 As String = "<일괄자구변경>"
    Public Shared ReadOnly DOCUMENT_COMMAND_FIX_CONTENTS As String = "<고정>"
    Public Shared ReadOnly DOCUMENT_COMMAND_COMPARETABLE_TITLE As String = "신ㆍ구조문대비표"
    Public Shared ReadOnly DOCUMENT_COMMAND_EMPCMPARETABLE_TITLE As String = "신ㆍ구정원대비표"
    Public Shared ReadOnly DOCUMENT_TABLE_PREFIX As String = "별표"
    Public Shared ReadOnly DOCUMENT_FORM_PREFIX As String = "별지"

    Public Shared ReadOnly DOCUMENT_PLAN_TITLE_SUGGESTREASION() As String = {"제안이유", "개정이유", "제정이유", "개정(제정)이유", "폐지이유"}
    Public Shared ReadOnly DOCUMENT_PLAN_TITLE_SUGGESTREASION_PATTERN() As String = {"제안(\s)?이유", "개정(\s)?이유", "제정(\s)?이유", "개정\(제정\)(\s)?이유", "폐지(\s)?이유"}
    Public Shared ReadOnly DOCUMENT_PLAN_TITLE_MAINCONTENTS() As String = {"주요내용"}
    Public Shared ReadOnly DOCUMENT_PLAN_TITLE_NOTEDITEM() As String = {"참고사항"}
    Public Shared ReadOnly DOCUMENT_PLAN_TITLE_STYLE_LIST() As String = {"의결주문", "주요내용", "제안이유", "개정이유", "제정이유", "개정(제정)이유", "폐지이유"}
    Public Shared ReadOnly DOCUMENT_TYPO_FONT_HYGODIC As String = "HY견고딕"
    Public Shared ReadOnly DOCUMENT_TYPO_FONT_SHINMYUNGJO As String = "신명조"
    Public Shared ReadOnly DOCUMENT_TYPO_FONT_HYSHINMYUNGJO As String = "HY신명조"

    Public Shared ReadOnly MESSAGE_ALERT_SERVER_NOT_WORK As String = "서버접속이 원활하지 않습니다. 잠시 후 다시 시도하세요"
    Public Shared ReadOnly LAWMK_REL_URL_PROTOCOL_HEAD As String = "le3.openlink://"
End Class

''' <summary>
''' The 정보체계 review's tabs by their index: word search, term review, 한자 search and conversion
''' (the spacing tab, 2, has no button of its own).
''' </summary>
Public Enum LawEasyCheckType
    단어찾기
    용어검토
    한자찾기변환 = 3
End Enum

''' <summary>
''' How a found word is applied, by the position of the method combo's item: every hit, hits of
''' 3 characters or more, hits of 4 or more.
''' </summary>
Public Enum CompareWordMethodType
    [AND]
    BoundaryAND
    Phrase
End Enum

''' <summary>
''' The spacing search's method, by the position of its combo's item: the whole word, 3
''' characters or more, 4 or more.
''' </summary>
Public Enum LawLocalSearchType
    FullWord
    Word2
    Word3
End Enum

''' <summary>
''' The kind of law text a date is set for (frmPG passes 관보게재문, the gazette text, to SetLawANCScheduleDate).
''' </summary>
Public Enum LawGubun
    관보게재문
End Enum
