' Checks at startup whether a usable word-processor executable is installed and whether its file
' version is new enough for the editor, then warns the user or refuses to continue. HwpVerChk
' calls the shared GetHwpExecPath, which scans the machine-wide install-information registry
' subkeys with the Find predicates to build the executable path, and which also stores the major
' version in com.LawEditorProgramInfo. HwpVerChk then reads that file's version resource, takes a
' four-character year from its product name or description, and compares the version parts against
' a threshold for each year. When a version is flagged and the user agrees, LibrarySiteLink opens
' a page under the product data base link. False tells the caller not to proceed, and True lets it
' continue, possibly after a warning.
Imports Microsoft.Win32
Imports System.Diagnostics
Imports System.Windows.Forms
Imports LawEditor.FrameWork

Public Class LawUtilHwpVer
    ''' <summary>
    ''' Returns False only when no path is found, when the path is empty, or when a 2005 or 2002
    ''' year is at or below its threshold. Every other path returns True, including warnings the
    ''' user dismisses and errors caught by the outer handler.
    ''' </summary>
    Public Function HwpVerChk() As Boolean
        Dim hwpExec As String

        ' The four version parts from FileVersionInfo: major, minor, build and private. They stay
        ' 0 if the version info cannot be read.
        Dim intHwpLUB As Integer = 0
        Dim intHwpRUB As Integer = 0
        Dim intHwpBB As Integer = 0
        Dim intHwpPP As Integer = 0
        ' strTocVer holds the installed version and strHwpVer the threshold, both as four
        ' zero-padded four-digit fields so they can be compared as strings.
        Dim strTocVer As String
        Dim strHwpVer As String
        ' Starts empty, so unreadable version info falls to Case Else and the check passes.
        Dim strPgType As String = ""
        Dim iVersion As FileVersionInfo
        Try
            hwpExec = LawUtilHwpVer.GetHwpExecPath
            ' GetHwpExecPath returns Nothing or the literal text "Nothing" when no suitable
            ' install key is found; both end the check with False.
            If hwpExec Is Nothing OrElse hwpExec.Trim = "Nothing" Then
                com.MessageHelper.openMessageBox(String.Concat("법령안편집기 사용을 위한 한글문서 편집기(HWP)가 설치되지 않았습니다." & vbCr & vbLf & "한글 뷰어로는 법령안편집기를 사용할 수 없습니다." & vbCr & vbLf & "법령안편집기는 한글 2007 이상 사용을 권장합니다." & vbCr & vbLf & "한글문서 편집기(HWP) 설치 후 법령안편집기를 다시 실행하시기 바랍니다."))
                Return False
            End If
            
            ' An empty string comes from GetHwpExecPath when the install-information key itself is
            ' missing under HKEY_LOCAL_MACHINE.
            If hwpExec.Trim.Length = 0 Then
                com.MessageHelper.openMessageBox(String.Concat("법령안편집기 사용을 위한 한글문서 편집기(HWP)가 설치되지 않았습니다." & vbCr & vbLf & "법령안편집기는 한글 2007 이상 사용을 권장합니다." & vbCr & vbLf & "한글문서 편집기(HWP) 설치 후 법령안편집기를 다시 실행하시기 바랍니다."))
                Return False
            End If

            ' Only the folder name is rewritten and the new path is not checked again; a missing
            ' file just makes GetVersionInfo fail below.
            If Not IO.File.Exists(hwpExec) Then
                ' 한글2014 추가
                hwpExec = hwpExec.Replace("Hwp2007", "Hwp70")
            End If


            iVersion = Nothing
            ' GetVersionInfo throws if the file does not exist. The error is swallowed, so
            ' iVersion stays Nothing, strPgType stays empty, and the method ends in Case Else with
            ' True.
            Try
                iVersion = FileVersionInfo.GetVersionInfo(hwpExec)
            Catch ex As Exception
            End Try

            If Not iVersion Is Nothing Then
                strPgType = iVersion.ProductName
                ' Takes four characters starting at the first "20", e.g. a product name ending in
                ' "2010" yields "2010". If neither name contains "20", strPgType keeps the
                ' description text, which matches no case.
                If strPgType.IndexOf("20") >= 0 Then
                    strPgType = strPgType.Substring(strPgType.IndexOf("20"), 4)
                Else
                    strPgType = iVersion.FileDescription
                    If strPgType.IndexOf("20") >= 0 Then
                        strPgType = strPgType.Substring(strPgType.IndexOf("20"), 4)
                    End If

                End If

                ' Example for the full version string: 10.0.0.2613 gives "10" & "0" & "0" &
                ' "002613" = "1000002613". Minor and build are not padded.
                intHwpLUB = iVersion.FileMajorPart
                intHwpRUB = iVersion.FileMinorPart
                intHwpBB = iVersion.FileBuildPart
                intHwpPP = iVersion.FilePrivatePart

                ' 2014 버전 비교를 위해
                com.LawEditorProgramInfo.hwpProgramVersion_full = Format$(intHwpLUB, "00") & intHwpRUB & intHwpBB & Format$(intHwpPP, "000000")
            End If

            ' The major part comes from GetHwpExecPath. The full string keeps its earlier value if
            ' the version info could not be read.
            com.UtilLog.DateLog(" [HWP install Version]: " & com.LawEditorProgramInfo.hwpProgramVersion_major & " - " & com.LawEditorProgramInfo.hwpProgramVersion_full)

            ' Cases that leave through Exit Select reach the final Return True. In the 2020, 2018,
            ' 2010 and 2007 cases the warning is therefore advisory, and the method returns True
            ' whether or not the user opens the page.
            Select Case strPgType
                Case "2020"
                    ' Only minor 0 with the exact private part 2613 is flagged; other builds pass
                    ' without a prompt.
                    If intHwpRUB = 0 And intHwpPP = 2613 Then
                        If com.MessageHelper.openMessageYesNo("법령안편집기를 사용하기 위한 한글문서 편집기(HWP) 버전에 오류가 있어 일부 기능을 수행할 수 없습니다." & vbCr & vbLf & "정부입법지원센터 자료실에서 한글 프로그램(HWP) 패치를 설치 후 사용하시기 바랍니다." & vbCr & vbLf & "자료실로 연결하시겠습니까?", MsgBoxStyle.YesNo) = DialogResult.Yes Then
                            LibrarySiteLink(CInt(strPgType))
                        End If

                        Return True
                    End If

                    Exit Select
                Case "2018"
                    ' Unlike 2020, any private part below 5291 with minor 0 is flagged, e.g.
                    ' 10.0.0.5000.
                    If intHwpRUB = 0 And intHwpPP < 5291 Then
                        If com.MessageHelper.openMessageYesNo("법령안편집기를 사용하기 위한 한글문서 편집기(HWP) 버전에 오류가 있어 일부 기능을 수행할 수 없습니다." & vbCr & vbLf & "정부입법지원센터 자료실에서 한글 프로그램(HWP) 패치를 설치 후 사용하시기 바랍니다." & vbCr & vbLf & "자료실로 연결하시겠습니까?", MsgBoxStyle.YesNo) = DialogResult.Yes Then
                            LibrarySiteLink(CInt(strPgType))
                        End If

                        Return True
                    End If

                    Exit Select
                Case "2010"
                    ' The string case values are converted for comparison with the integer minor
                    ' part. Only minors 0 and 5 get a threshold, and any other minor passes.
                    Select Case intHwpRUB
                        Case Is = "0"
                            strTocVer = Format(intHwpLUB, "0000") & Format(intHwpRUB, "0000") & Format(intHwpBB, "0000") &
                                        Format(intHwpPP, "0000")
                            strHwpVer = Format(8, "0000") & Format(0, "0000") & Format(0, "0000") & Format(519, "0000")
                            If strTocVer < strHwpVer Then
                                If com.MessageHelper.openMessageYesNo("법령안편집기를 사용하기 위한 한글문서 편집기(HWP) 버전이 낮아 문제가 " & vbCr & vbLf & "발생할 수 있습니다. " & Strings.Chr(13) & Strings.Chr(10) & "한글문서 편집기(HWP)를 최신 버전으로 업데이트 하시거나 " & Strings.Chr(13) & Strings.Chr(10) & "정부입법지원센터 자료실에서 한글문서 편집기(HWP) " & Strings.Chr(13) & Strings.Chr(10) & "버전에 맞는 패치를 설치 후 사용하시기 바랍니다." & Strings.Chr(13) & Strings.Chr(10) & "자료실로 연결하시겠습니까?", MsgBoxStyle.YesNo) = DialogResult.Yes Then
                                    LibrarySiteLink(CInt(strPgType))
                                End If

                                Return True
                            End If

                            Exit Select
                        Case Is = "5"
                            strTocVer = Format(intHwpLUB, "0000") & Format(intHwpRUB, "0000") & Format(intHwpBB, "0000") &
                                        Format(intHwpPP, "0000")
                            strHwpVer = Format(8, "0000") & Format(5, "0000") & Format(8, "0000") & Format(1409, "0000")
                            ' This threshold is inclusive, so 8.5.8.1409 itself is warned about,
                            ' unlike the strict test for minor 0.
                            If strTocVer <= strHwpVer Then
                                If com.MessageHelper.openMessageYesNo("법령안편집기를 사용하기 위한 한글문서 편집기(HWP) 버전이 낮아 문제가 " & vbCr & vbLf & "발생할 수 있습니다. " & Strings.Chr(13) & Strings.Chr(10) & "한글문서 편집기(HWP)를 최신 버전으로 업데이트 하시거나 " & Strings.Chr(13) & Strings.Chr(10) & "정부입법지원센터 자료실에서 한글문서 편집기(HWP) " & Strings.Chr(13) & Strings.Chr(10) & "버전에 맞는 패치를 설치 후 사용하시기 바랍니다." & Strings.Chr(13) & Strings.Chr(10) & "자료실로 연결하시겠습니까?", MsgBoxStyle.YesNo) = DialogResult.Yes Then
                                    LibrarySiteLink(CInt(strPgType))
                                End If

                                Return True
                            End If

                            Exit Select
                        Case Else
                            Exit Select
                    End Select

                    Exit Select
                Case "2007"
                    strTocVer = Format(intHwpLUB, "0000") & Format(intHwpRUB, "0000") & Format(intHwpBB, "0000") &
                                Format(intHwpPP, "0000")
                    strHwpVer = Format(7, "0000") & Format(5, "0000") & Format(6, "0000") & Format(479, "0000")
                    If strTocVer < strHwpVer Then
                        If com.MessageHelper.openMessageYesNo("법령안편집기를 사용하기 위한 한글문서 편집기(HWP) 버전이 낮아 문제가 " & vbCr & vbLf & "발생할 수 있습니다. " & Strings.Chr(13) & Strings.Chr(10) & "한글문서 편집기(HWP)를 최신 버전으로 업데이트 하시거나 " & Strings.Chr(13) & Strings.Chr(10) & "정부입법지원센터 자료실에서 한글문서 편집기(HWP) " & Strings.Chr(13) & Strings.Chr(10) & "버전에 맞는 패치를 설치 후 사용하시기 바랍니다." & Strings.Chr(13) & Strings.Chr(10) & "자료실로 연결하시겠습니까?", MsgBoxStyle.YesNo) = DialogResult.Yes Then
                            LibrarySiteLink(CInt(strPgType))
                        End If

                        Return True
                    End If
                    Exit Select
                Case "2005"
                    strTocVer = Format(intHwpLUB, "0000") & Format(intHwpRUB, "0000") & Format(intHwpBB, "0000") &
                                Format(intHwpPP, "0000")

                    strHwpVer = Format(6, "0000") & Format(7, "0000") & Format(8, "0000") & Format(1045, "0000")

                    ' At or below 6.7.8.1045 the user only gets an OK dialog, whose answer is
                    ' ignored, and the method returns False so the caller stops.
                    If strTocVer <= strHwpVer Then
                        '한글2005 이하
                        com.MessageHelper.openMessageYesNo("법령안편집기 사용에 권장되지 않는 한글문서 편집기(HWP)가 설치되어 " & vbCr & vbLf & "있습니다." & vbCr & vbLf & "법령안편집기는 한글 2007, 한글 2010 이상 사용을 권장합니다." & vbCr & vbLf & "정상적인 법령안편집기 사용이 어려울 수 있습니다. 종료 합니다.", (com.MessageHelper.DialogType.OK))

                        Return False
                    End If

                    Exit Select
                Case "2002"
                    strTocVer = Format(intHwpLUB, "0000") & Format(intHwpRUB, "0000") & Format(intHwpBB, "0000") &
                                Format(intHwpPP, "0000")
                    strHwpVer = Format(5, "0000") & Format(7, "0000") & Format(6, "0000") & Format(3026, "0000")
                    ' Same rule for 2002 with threshold 5.7.6.3026, shown through the plain
                    ' message box.
                    If strTocVer <= strHwpVer Then
                        com.MessageHelper.openMessageBox(String.Concat("법령안편집기 사용에 권장되지 않는 한글문서 편집기(HWP)가 설치되어 " & vbCr & vbLf & "있습니다." & vbCr & vbLf & "법령안편집기는 한글 2007, 한글 2010 이상 사용을 권장합니다." & vbCr & vbLf & "정상적인 법령안편집기 사용이 어려울 수 있습니다. 종료 합니다."))
                        Return False
                    End If

                    Exit Select
                ' Covers an empty strPgType from unreadable version info and any year not listed
                ' above.
                Case Else
                    ' 해당되는 버전이 없으면 그냥 진행하도록 함.
                    Return True
            End Select
        Catch ex0 As System.Threading.ThreadAbortException
        Catch ex1 As System.Threading.ThreadInterruptedException
        Catch ex As Exception
            ' After this message, execution continues to Return True. The thread abort and
            ' interrupt exceptions above are caught with no message.
            com.MessageHelper.openMessageBox("법령안편집기 사용을 위한 한글문서 편집기(HWP)가 설치되지 않았습니다." & vbCr & vbLf & "법령안편집기는 한글 2007, 한글 2010 이상 사용을 권장합니다." & vbCr & vbLf & "한글문서 편집기(HWP) 설치 후 법령안편집기를 다시 실행하시기 바랍니다.")
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Maps the year already matched in HwpVerChk to a specific page under
    ''' com.ProductData.LINK_LAWMAKING_GO_KR; the default -1 or any other year opens the base
    ''' listing page. Process.Start receives the URL string directly.
    ''' </summary>
    Private Sub LibrarySiteLink(Optional ByVal hwpVersion As Integer = -1)
        Select Case hwpVersion
            Case 2020
                Process.Start(com.ProductData.LINK_LAWMAKING_GO_KR & "/advc/datRm/1735")

            Case 2018
                Process.Start(com.ProductData.LINK_LAWMAKING_GO_KR & "/advc/datRm/1710")

            Case 2010
                Process.Start(com.ProductData.LINK_LAWMAKING_GO_KR & "/advc/datRm/530")

            Case 2007
                Process.Start(com.ProductData.LINK_LAWMAKING_GO_KR & "/advc/datRm/510")
            Case Else
                Process.Start(com.ProductData.LINK_LAWMAKING_GO_KR & "/advc/datRm")

        End Select
    End Sub

#Region "Static function"

    ''' <summary>
    ''' Returns "" when the install-information key is missing, and Nothing when the digit read from
    ''' the first HWP key is negative. Otherwise it returns the literal "Nothing" when that key is
    ''' Nothing or empty, or a built executable path that may not exist. It also sets
    ''' hwpProgramVersion_major as a side effect.
    ''' </summary>
    Private Shared Function GetHwpExecPath() As String
        Dim sExec As String
        Dim regkey As Microsoft.Win32.RegistryKey
        Dim mainKey As Microsoft.Win32.RegistryKey

        mainKey = Registry.LocalMachine

        regkey = mainKey.OpenSubKey("SOFTWARE\HNC\Shared\Install Information")

        Dim subKeys As String()

        If regkey Is Nothing Then
            Return ""
        End If

        subKeys = regkey.GetSubKeyNames()

        Dim sKey As String

        ' Array.Find returns the first subkey name in the array that starts with HWP in any case,
        ' or Nothing.
        sKey = Array.Find(subKeys, AddressOf FindHwpKey)
        com.LawEditorProgramInfo.hwpProgramVersion_major = com.UtilString.getMatchFirstDigit(sKey)

        ' A digit of 0 is replaced by 80, so the stored major version is not left at 0 once a key
        ' is read.
        If com.LawEditorProgramInfo.hwpProgramVersion_major < 0 Then
            regkey.Close()
            Return Nothing
        ElseIf com.LawEditorProgramInfo.hwpProgramVersion_major = 0 Then
            com.LawEditorProgramInfo.hwpProgramVersion_major = 80 ' 처음설치
        End If

        sExec = ""

        ' Case Nothing also matches an empty key, because Visual Basic compares Nothing as an
        ' empty string.
        Select Case sKey
            Case "Hwp90"
                Dim sVer As String
                Dim sCom As String
                Dim regkey2 As Microsoft.Win32.RegistryKey
                Dim sPat As String

                ' For the Hwp90 key, the path comes from the first HOFFICE key instead, and that
                ' key's name with "90" replaced by "9" becomes the folder. E.g. HOffice90 with
                ' path value P gives P & "HOffice9\Bin\Hwp.exe".
                sVer = Array.Find(subKeys, AddressOf FindHcelKey)
                regkey2 = regkey.OpenSubKey(sVer)
                sPat = regkey2.GetValue("path")
                regkey2.Close()

                sCom = sVer.Replace("90", "9")

                sExec = String.Format("{0}{1}\Bin\Hwp.exe", sPat, sCom)
            Case Nothing
                ' 한글프로그램이 설치되지 않았음

                sExec = "Nothing"
            Case Else
                Dim regkey2 As Microsoft.Win32.RegistryKey
                Dim sPat As String


                regkey2 = regkey.OpenSubKey(sKey)
                sPat = regkey2.GetValue("path")
                regkey2.Close()

                ' No separator is added between the path value and the key name, e.g. path value P
                ' and key Hwp80 give P & "Hwp80\Hwp.exe".
                sExec = String.Format("{0}{1}\Hwp.exe", sPat, sKey)

                If IO.File.Exists(sExec) = False Then
                    ' Fallback: the first HOFFICE key names the folder under the path value
                    ' already read from the HWP key, and its digit replaces the stored major
                    ' version when positive. Hwp.exe is tried directly in that folder, then in its
                    ' bin subfolder, and the bin path is returned even if that file is also
                    ' missing.
                    sKey = Array.Find(subKeys, AddressOf FindHoKey)

                    If com.UtilString.getMatchFirstDigit(sKey) > 0 Then
                        com.LawEditorProgramInfo.hwpProgramVersion_major = com.UtilString.getMatchFirstDigit(sKey)
                        sExec = String.Format("{0}{1}\Hwp.exe", sPat, sKey)
                        If IO.File.Exists(sExec) = False Then
                            sExec = String.Format("{0}{1}\bin\Hwp.exe", sPat, sKey)
                        End If
                    End If
                End If

        End Select

        regkey.Close()
        Return sExec
    End Function

    ''' <summary>
    ''' Predicate for Array.Find that tests for the HWP prefix in any case.
    ''' </summary>
    Private Shared Function FindHwpKey(ByVal x As String) As Boolean
        If x.ToString().ToUpper().StartsWith("HWP") Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Predicate for Array.Find that picks the HOFFICE key read for Hwp90 installs, in any case.
    ''' </summary>
    Private Shared Function FindHcelKey(ByVal x As String) As Boolean
        If x.ToString().ToUpper().StartsWith("HOFFICE") Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Uses the same HOFFICE prefix test as FindHcelKey and serves the fallback search when the
    ''' built Hwp.exe path does not exist.
    ''' </summary>
    Private Shared Function FindHoKey(ByVal x As String) As Boolean
        If x.ToString().ToUpper().StartsWith("HOFFICE") Then
            Return True
        End If
        Return False
    End Function

#End Region
End Class
