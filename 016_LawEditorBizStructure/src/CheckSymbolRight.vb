' Handles each 」 found. A following 제, 별 or 서 gets exactly one space before it. A following 시행령 or
' 시행규칙 is moved inside the brackets, so 「법」 시행령 becomes 「법 시행령」, and IsReCheck is set so the pass
' is repeated.
Imports LawEditor.FrameWork.HwpControl
Friend Class CheckSymbolRight
    Inherits CheckSymbolBase

    Sub New()
        F_SymBol = "」"
        F_SBType = SymBolType.Right
    End Sub

    Friend Overrides Function CheckSymbolChange(ByVal reqHwpCtrl As LEHwpEdit, ByVal nParaF As Integer, ByVal nPosF As Integer, ByVal nCnt As Integer) As Boolean
        Dim isChanged As Boolean = False

        With reqHwpCtrl.UtilHwp
            ' Reads one character at nPosF+nCnt-1. A blank read returns False so the next offset
            ' is tried; any non-blank character in list 0 returns True even when no edit is made.
            .SelectText(nParaF, nPosF + nCnt - 1, nParaF, nPosF + nCnt)
            Dim sChk As String = .GetText(True)

            Dim posAtTitle As Integer
            Dim posAtPara As Integer
            Dim posAtChar As Integer
            .GetPos(posAtTitle, posAtPara, posAtChar)

            Dim tmpBool As Integer
            If sChk Is Nothing OrElse sChk.Trim = "" Then
                tmpBool = 0
            Else
                tmpBool = 1
            End If


            If tmpBool And (posAtTitle = 0) Then
                If sChk.Trim = "제" Or sChk.Trim = "별" Or sChk.Trim = "서" Then
                    ' With nPosF 10 and nCnt 3 the read was 12–13, so 9–12 is replaced by 」 and
                    ' one space, dropping the two blanks read at 10 and 11.
                    .SelectText(nParaF, nPosF - 1, nParaF, nPosF - 1 + nCnt)
                    .InsertText(F_SymBol & " ")
                ElseIf sChk.Trim = "시" Then
                    .GetPos(posAtTitle, posAtPara, posAtChar)
                    Dim tmpPara As String = ""

                    .GetTextPara(tmpPara)
                    If tmpPara.IndexOf("행령") = 0 Then
                        ' nCnt+2 covers the nCnt-1 blanks after 」 plus the three characters of
                        ' 시행령; the 시행규칙 branch uses nCnt+3 for its four.
                        .SelectText(nParaF, nPosF, nParaF, nPosF + nCnt + 2)
                        .Delete()
                        Dim iTmp As Integer = 0
                        ' Blanks after the removed word and before 」 are deleted so only the
                        ' inserted space remains; tmpPara serves just as SpaceDel's output here.
                        iTmp = SpaceDel(reqHwpCtrl, True, tmpPara)
                        .SetPos(posAtTitle, posAtPara, nPosF - 1)
                        iTmp = SpaceDel(reqHwpCtrl, False, tmpPara)
                        .InsertText(" 시행령")

                        IsReCheck = True
                    Else
                        If tmpPara.IndexOf("행규칙") = 0 Then
                            .SelectText(nParaF, nPosF, nParaF, nPosF + nCnt + 3)
                            .Delete()
                            .SetPos(posAtTitle, posAtPara, nPosF - 1)
                            Dim iTmp As Integer = 0
                            iTmp = SpaceDel(reqHwpCtrl, False, tmpPara)
                            .InsertText(" 시행규칙")

                            IsReCheck = True
                        End If
                    End If

                End If
                isChanged = True
            End If

        End With
        Return isChanged
    End Function
End Class
