' Provides shared helpers for moving to a neighbouring row of a date table and for shading error
' locations in a document. The next and previous functions both call one private lookup with a
' step of +1 or -1. That lookup finds the row whose DATE column equals the given date and returns
' the DATE of the row that many positions away, or an empty string if anything fails. The shading
' function loads the document into an LEHwpEdit, resets all shading to white, paints each location
' listed in the error table yellow and returns the document it then reads back.
Imports LawEditor.FrameWork.HwpControl

Public MustInherit Class AnalyzerComUtil
    ''' <summary>
    ''' 制定日をもらって次の制定日を取得する
    ''' </summary>
    ''' <param name="EFDate"></param>
    ''' <param name="EFDateDt"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetLawPG_EFDateNext(ByVal EFDate As String, ByVal EFDateDt As DataTable) As String

        Return GetLawPG_EFDate(EFDate, EFDateDt, 1)

    End Function

    ''' <summary>
    ''' 制定日をもらって前の制定日を取得する
    ''' </summary>
    ''' <param name="EFDate"></param>
    ''' <param name="EFDateDt"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetLawPG_EFDatePrev(ByVal EFDate As String, ByVal EFDateDt As DataTable) As String

        Return GetLawPG_EFDate(EFDate, EFDateDt, -1)

    End Function

    ''' <summary>
    ''' あらかじめ制定日が近い順にならんだ、テーブルをもらって
    ''' 制定日の前後の日付を取得します。
    ''' </summary>
    ''' <param name="EFDate"></param>
    ''' <param name="EFDateDt">必ず日付が近い順にならんでなければならないテーブル</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function GetLawPG_EFDate(ByVal EFDate As String, ByVal EFDateDt As DataTable, ByVal Cnt As Integer) As String

        Try
            Dim EFDtRows As DataRow()
            Dim EfDtRow As DataRow
            Dim EfDtRowIdx As Integer

            ' Single quotes are doubled so the date can sit inside the Select filter literal; if
            ' no row matches, EFDtRows(0) throws and the method falls through to return an empty
            ' string.
            EFDtRows = EFDateDt.Select(String.Format("DATE = '{0}'", EFDate.Replace("'", "''")))
            EfDtRowIdx = EFDateDt.Rows.IndexOf(EFDtRows(0))

            ' Example: a match at index 3 with Cnt = -1 reads row 2; stepping before the first or
            ' past the last row throws, and the result is an empty string.
            EfDtRow = EFDateDt.Rows(EfDtRowIdx + Cnt)

            Dim EFDateNext As String = EfDtRow.Item("DATE")

            Return EFDateNext

        Catch ex As Exception

        End Try

        ' Reached only when the lookup above threw, because a successful lookup has already
        ' returned.
        Return ""

    End Function


    Public Shared Function LawErrorShadeColor(ByVal sData As String, ByVal ErrDt As DataTable) As String

        Dim HwpDt As New LEHwpEdit

        LawErrorShadeColor = ""

        Try
            HwpDt.UtilHwp.SetData(sData, False)

            ' The whole document is reset to white first, so each call shows only the rows of the
            ' current error table.
            HwpDt.UtilHwp.setShadeColor(RGB(255, 255, 255), "ALL")

            For Each Row As DataRow In ErrDt.Rows
                Dim Val9 As String = Row("Val9").ToString
                Dim Val6 As Integer = Row("Val6")
                ' Val6 is used as the paragraph for the position set here.
                HwpDt.UtilHwp.SetPos(0, Val6, 0)
                ' With blank Val9 the whole paragraph at Val6 is selected and shaded, unless Val6
                ' is 0 or less, in which case that row shades nothing; with text, setShadeColor
                ' receives that Val9 text instead of a selection.
                If Val9.Trim = "" Then
                    If Val6 > 0 Then
                        HwpDt.UtilHwp.SelectPara()
                        HwpDt.UtilHwp.setShadeColor(RGB(255, 255, 0), "")
                    End If
                Else
                    HwpDt.UtilHwp.setShadeColor(RGB(255, 255, 0), Val9)
                End If
            Next

            LawErrorShadeColor = HwpDt.UtilHwp.GetData(False)

        Catch ex As Threading.ThreadAbortException        'スレッドが中止されたときに返す Exception
        Catch ex As Threading.ThreadInterruptedException  'スレッドが中断されたときに返す Exception
        Catch ex As Exception
            ' Any other exception goes to the caller, and the Finally still disposes the editor.
            Throw ex
        Finally
            HwpDt.Dispose()
        End Try

    End Function

End Class
