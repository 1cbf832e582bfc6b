Imports LawEditor.Biz.Structure.View



Imports DevExpress.XtraEditors
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes

Imports LawEditor.FrameWork.Resource

Partial Public Class uSubCheckHanja
    Inherits DevExpress.XtraEditors.XtraUserControl

#Region "Private..."
    ''' <summary>
    ''' 뒷문자 체크해 올바른 형태로 변환하는 메서드
    ''' </summary>
    ''' <param name="strWord">뒷문자열</param>
    ''' <returns>처리결과</returns>
    ''' <remarks>
    '''   -. 은/는, 이/가, 을/를, 과/와, 으로/로
    '''          0/1 ⇒ 0을 우선적으로 선택
    ''' </remarks>
    Private Function CheckAndReplacePostWord(ByVal strWord As String) As String
10:        If strWord = "" Then Return strWord

20:        Dim strPostWord As String, p As Integer, temp As Integer
30:        strPostWord = "은/는,이/가,을/를,과/와,으로/로,으로서/로서,으로써/로써,으로부터/로부터,이랑/랑,이나/나,이든지/든지,이던지/던지,이라도/라도,이나마/나마"

40:        Dim PostArray() As String
50:        PostArray = strPostWord.Split(",")

60:        For p = LBound(PostArray) To UBound(PostArray)
70:            For temp = p To UBound(PostArray)
80:                If Len(PostArray(p).Split("/")(0)) < Len(PostArray(temp).Split("/")(0)) Then
90:                    Dim pTemp As String
100:                   pTemp = PostArray(p)
110:                   PostArray(p) = PostArray(temp)
120:                   PostArray(temp) = pTemp
130:               End If
140:           Next
150:       Next

        ' The pairs were sorted longest first form first, so a longer particle such as 으로부터/로부터 is
        ' tested before 으로/로. The first pair that matches decides the result. A word whose
        ' preceding character is outside 가..힣 is returned unchanged.
        Dim CheckIndex As String
160:     For p = LBound(PostArray) To UBound(PostArray)
            ' When both forms end the word (as with 으로 and 로), the longer form is taken. The
            ' preceding syllable has a final consonant when (code - 가) Mod 28 > 0. For example, 원:
            ' (50896 - 44032) Mod 28 = 4, so form 0 is used. A final ㄹ (Mod 28 = 8) takes 로, not 으로.
            If (strWord.EndsWith(PostArray(p).Split("/")(0)) And strWord.EndsWith(PostArray(p).Split("/")(1))) = True Then
170:             CheckIndex = IIf(Len(PostArray(p).Split("/")(0)) > Len(PostArray(p).Split("/")(1)), 0, 1)
            ElseIf strWord.EndsWith(PostArray(p).Split("/")(0)) = True Then
180:             CheckIndex = 0
            ElseIf strWord.EndsWith(PostArray(p).Split("/")(1)) = True Then
190:             CheckIndex = 1
            Else
200:             Continue For
210:         End If

            If strWord.LastIndexOf(PostArray(p).Split("/")(CheckIndex)) < 1 Then Return strWord
220:         If (AscW(strWord.Substring(strWord.LastIndexOf(PostArray(p).Split("/")(CheckIndex)) - 1, 1)) < AscW("가")) Or (AscW(strWord.Substring(strWord.LastIndexOf(PostArray(p).Split("/")(CheckIndex)) - 1, 1)) > AscW("힣")) Then Return strWord

            '대체하고자 하는 단어를 합침
230:         Return strWord.Substring(0, strWord.LastIndexOf(PostArray(p).Split("/")(CheckIndex))) + IIf(((CInt(AscW(strWord.Substring(strWord.LastIndexOf(PostArray(p).Split("/")(CheckIndex)) - 1, 1)) - AscW("가")) Mod 28) > 0) AndAlso Not ((((CInt(AscW(strWord.Substring(strWord.LastIndexOf(PostArray(p).Split("/")(CheckIndex)) - 1, 1))) - AscW("가")) Mod 28) = 8) AndAlso PostArray(p).StartsWith("으로")), PostArray(p).Split("/")(0), PostArray(p).Split("/")(1))
        Next

240:     Return strWord

    End Function
#End Region

End Class
