' Appends timestamped lines to one log file per day. Every DateLog overload ends in the
' format-string version, which builds the line with GetLog and appends it to the file
' GetLogFileName names for today's date. GetLog adds the first caller frame outside this file as
' "File.Method(line)".
Imports System.IO

''' <summary>
''' 로그 클래스
''' </summary>
''' <remarks></remarks>
Public Class UtilLog
#Region "ETC"
    ''' <summary>
    ''' 시간별 로그를 생성한다.
    ''' </summary>
    ''' <param name="format"></param>
    ''' <param name="args"></param>
    ''' <remarks></remarks>
    Public Shared Sub DateLog(format As String, ParamArray args As Object())
        File.AppendAllText(GetLogFileName(), GetLog(format, args))
    End Sub

    Public Shared Sub DateLog(ex As Exception)
        Console.WriteLine(ex)
        ' The message and stack trace are passed as arguments, not as part of the format, so
        ' braces inside them cannot break String.Format.
        DateLog("Exception : {0}{1}{2}", ex.Message, vbCrLf, ex.StackTrace)
    End Sub

    Public Shared Sub DateLog(message As String, ex As Exception)
        DateLog("{0} : Exception : {1}{2}{3}", message, ex.Message, vbCrLf, ex.StackTrace)
    End Sub

    Private Shared Function GetLog(format As String, ParamArray args As Object()) As String

        Dim sb As System.Text.StringBuilder
        Dim formatStr As String = ""
        Dim trace As System.Diagnostics.StackTrace
        Dim traceStr As String = ""

        ' 포맷 문자열 생성
        Try
            ' With no arguments the text is used as is, so braces in it are logged literally. When
            ' placeholders and arguments do not match, as in ("{0} {1}", "a"), String.Format
            ' throws and the catch logs the raw format.
            If args.Length = 0 Then
                formatStr = format
            Else
                formatStr = String.Format(format, args)
            End If

        Catch ex As Exception
            ' 로그 포맷과 전달 받은 인자가 알맞지 않아서 에러가 발생한 경우.
            formatStr = format
        End Try

        trace = New System.Diagnostics.StackTrace(True)
        traceStr = ""
        Dim sf As System.Diagnostics.StackFrame
        Dim fname As String

        ' Frames without file information, as when no symbols are present, have no file name and
        ' are skipped, so the location part can end up empty.
        For Each sf In trace.GetFrames()
            fname = sf.GetFileName()
            ' UtilLog.vb에서 나온 콜스택 별로 남길 필요가 없다.
            If fname IsNot Nothing AndAlso fname.IndexOf("UtilLog") < 0 AndAlso fname.IndexOf("ThreadHelper") < 0 Then
                ' Only the bare name is kept: "src\Main.vb" becomes "Main.vb" and then "Main",
                ' giving an entry like "Main.Run(42)".
                If fname.IndexOf("\") >= 0 Then
                    fname = fname.Substring(fname.LastIndexOf("\") + 1)
                End If
                If fname.IndexOf("/") >= 0 Then
                    fname = fname.Substring(fname.LastIndexOf("/") + 1)
                End If
                If fname.IndexOf(".") >= 0 Then
                    fname = fname.Substring(0, fname.LastIndexOf("."))
                End If

                If traceStr.Trim.Length > 0 Then
                    traceStr &= ControlChars.CrLf
                End If

                traceStr &= fname & "." & sf.GetMethod.Name & "(" & sf.GetFileLineNumber & ")"
                Exit For
                '스택트레이스가 너무 길어서 1단계만 하겠음
            End If
        Next sf

        sb = New System.Text.StringBuilder()
        sb.AppendLine(String.Format("[{0} {1}] {2}", DateTime.Now.ToString("HH:mm:ss"), traceStr, formatStr))

        Return sb.ToString()

    End Function


#End Region

#Region "PrivateMethod"

    Private Shared Function GetLogFileName() As String

        Dim LogPath As String

        LogPath = String.Format("{0}\{1}_Log.log", UtilFolder.GetLogFolder(), DateTime.Now.ToString("yyyyMMdd"))

        Return LogPath

    End Function

#End Region

End Class
