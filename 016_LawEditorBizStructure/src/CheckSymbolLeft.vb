' Makes the blanks before each 「 exactly one space, unless the character before them is a listed
' special character or “; CheckSymbolBase.Check drives it.
Imports LawEditor.FrameWork.HwpControl
Friend Class CheckSymbolLeft
    Inherits CheckSymbolBase

    Sub New()
        F_SymBol = "「"
        F_SBType = SymBolType.Left
    End Sub

    Friend Overrides Function CheckSymbolChange(ByVal reqHwpCtrl As LEHwpEdit, ByVal nParaF As Integer, ByVal nPosF As Integer, ByVal nCnt As Integer) As Boolean
        Dim isChanged As Boolean = False

        With reqHwpCtrl.UtilHwp
            ' Reads the character nCnt+1 places before nPosF. With nPosF 10, nCnt 1 reads 8–9; if
            ' that is a plain character, 9–10 is replaced by a space and 「. If 8–9 is blank, nCnt
            ' 2 reads 7–8 and replaces 8–10, so a run of blanks shrinks to one space.
            .SelectText(nParaF, nPosF - nCnt - 1, nParaF, nPosF - nCnt)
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
                If Not CheckingSpecialText(sChk) And sChk.Trim <> ChrW(&H201C) Then
                    .SelectText(nParaF, nPosF - nCnt, nParaF, nPosF)
                    .InsertText(" " & F_SymBol)
                    .GetPos(posAtTitle, posAtPara, posAtChar)
                    .SetPos(posAtTitle, posAtPara, posAtChar + 1)
                Else
                    .GetPos(posAtTitle, posAtPara, posAtChar)
                    .SetPos(posAtTitle, posAtPara, nPosF + 1)
                End If
                isChanged = True
            End If

        End With
        Return isChanged
    End Function
End Class
