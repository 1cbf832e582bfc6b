' Shared helpers for a law-editing WinForms application. They restyle DevExpress and custom
' controls by walking control trees recursively, open web pages and guide PDFs, and build tab
' captions and law titles. They also encode strings with DES and Base64, compose
' supplementary-provision documents in an off-screen document editor, probe which network the
' machine is on, and load rule text files into LawEditorProgramInfo shared fields. The loaders
' replace LawEditorProgramInfo fields, so other code sees the new values only after the matching
' loader has run.
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure.View
Imports System.Data
Imports System.Collections.Generic
Imports System.Threading
Imports LawEditor.FrameWork.LawDac
Imports System.IO
Imports DevExpress.XtraEditors
Imports DevExpress.XtraLayout
Imports DevExpress.XtraGrid
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.Data
Imports LawEditor.FrameWork.Resource
Imports LawEditor.FrameWork
Imports LawEditor.Biz.Diff
Imports Newtonsoft.Json
Imports System.Net

''' <summary>
''' MustInherit with only Shared members, so callers use the class name directly rather than
''' creating or deriving an instance.
''' </summary>
Public MustInherit Class LawUtilCom


    '-----------------------------------------------------------------------
    '20160126 디자인 수정 
    '-----------------------------------------------------------------------
#Region "LawFormInit(Form) : 폼 디자인 수정 - 흰색배경의 폼"
    ''' <summary>
    ''' Only the form's own background is changed; its child controls are styled separately by the
    ''' ControlCollection overload.
    ''' </summary>
    Public Shared Sub LawFormInit(ByVal frm As Form)
        frm.BackColor = Color.FromArgb(242, 248, 251)
    End Sub
#End Region

#Region "LawFormInit(Control) : 폼 디자인 수정 - 컨트롤러"
    ''' <summary>
    ''' Walks a control collection depth-first and applies fixed fonts, IME modes and look-and-feel
    ''' settings according to each control's type.
    ''' </summary>
    Public Shared Sub LawFormInit(ByVal contols As Control.ControlCollection)
        For Each TmpControl As Control In contols
            ' The full type name is compared as a string, so only exact type matches hit a Case; a
            ' subclass of TextEdit, for example, falls through with no styling, but its children
            ' are still visited.
            Dim ControlType As String = TmpControl.GetType.ToString

            Select Case ControlType

                ' Nothing is changed on a GroupControl itself, but the recursion at the end of the
                ' loop still styles its children.
                Case GetType(DevExpress.XtraEditors.GroupControl).ToString
                    Dim ControlTmp As DevExpress.XtraEditors.GroupControl = TmpControl

                Case GetType(DevExpress.XtraEditors.TextEdit).ToString
                    Dim ControlTmp As DevExpress.XtraEditors.TextEdit = TmpControl
                    ' Only the control named TxtId gets alphabetic IME input; every other TextEdit
                    ' starts in Hangul input mode.
                    If ControlTmp.Name = "TxtId" Then
                        ControlTmp.ImeMode = Windows.Forms.ImeMode.Alpha
                    Else
                        ControlTmp.ImeMode = Windows.Forms.ImeMode.Hangul
                    End If
                    ControlTmp.Properties.AllowFocused = False

                Case GetType(MenuGroupControl).ToString
                    Dim ControlTmp As MenuGroupControl = TmpControl
                    ' Restyles fonts on the menu group's direct children here; the recursion below
                    ' then visits those same children again under their own Case branches.
                    For Each ckObject In ControlTmp.Controls
                        Dim ckObjectType As String = ckObject.GetType.ToString
                        If ckObjectType = GetType(DevExpress.XtraEditors.SimpleButton).ToString Then
                            CType(ckObject, SimpleButton).Font = New Font("굴림", 9)
                        ElseIf ckObjectType = GetType(DevExpress.XtraEditors.LabelControl).ToString Then
                            CType(ckObject, LabelControl).Font = New Font("굴림", 9)
                        ElseIf ckObjectType = GetType(DevExpress.XtraBars.BarButtonItem).ToString Then
                            CType(ckObject, DevExpress.XtraBars.BarButtonItem).Appearance.Font = New Font("굴림", 9)
                        ElseIf ckObjectType = GetType(DevExpress.XtraBars.BarSubItem).ToString Then
                            CType(ckObject, DevExpress.XtraBars.BarSubItem).Appearance.Font = New Font("굴림", 9)
                        End If
                    Next

                Case GetType(DevExpress.XtraEditors.LabelControl).ToString
                    Dim ControlTmp As DevExpress.XtraEditors.LabelControl = TmpControl
                    ControlTmp.Font = New Font("굴림", 9)

                Case GetType(DevExpress.XtraGrid.GridControl).ToString
                    Dim ControlTmp As DevExpress.XtraGrid.GridControl = TmpControl
                    ' Assumes the grid's MainView is a GridView, because the grid options below
                    ' are only available on that view type.
                    Dim ckGrid As DevExpress.XtraGrid.Views.Grid.GridView = ControlTmp.MainView
                    ckGrid.OptionsFilter.AllowFilterEditor = False
                    ckGrid.OptionsSelection.EnableAppearanceFocusedCell = False
                    ckGrid.OptionsView.ShowGroupPanel = False
                    ckGrid.OptionsView.ShowIndicator = False
                    ckGrid.OptionsCustomization.AllowColumnMoving = False
                    ckGrid.OptionsCustomization.AllowFilter = False
                    ckGrid.Appearance.HeaderPanel.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
                    ckGrid.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder

                    ControlTmp.LookAndFeel.UseDefaultLookAndFeel = False
                    ControlTmp.LookAndFeel.SkinName = "iMaginary"
                    ControlTmp.Font = New Font("굴림", 10)
                    ' The header panel alignment set above is the view default, and each existing
                    ' column header is also centered explicitly.
                    For i = 0 To ckGrid.Columns.Count - 1
                        ckGrid.Columns(i).AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
                    Next

                Case GetType(DevExpress.XtraEditors.ComboBoxEdit).ToString
                    Dim ControlTmp As DevExpress.XtraEditors.ComboBoxEdit = TmpControl
                    ControlTmp.Properties.AllowFocused = False
                    ControlTmp.Font = New Font("굴림", 9)

                Case GetType(DevExpress.XtraEditors.RadioGroup).ToString
                    Dim ControlTmp As DevExpress.XtraEditors.RadioGroup = TmpControl
                    ControlTmp.Properties.AllowFocused = False
                    ControlTmp.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Default

                    ControlTmp.BackColor = Color.Transparent
                    ControlTmp.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Default
                    ControlTmp.Properties.LookAndFeel.UseDefaultLookAndFeel = False
                    ControlTmp.Properties.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
                    ControlTmp.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
                    ControlTmp.Font = New Font("굴림", 9)

                Case GetType(LawBtn).ToString
                    Dim ControlTmp As LawBtn = TmpControl
                    ControlTmp.FlatStyle = FlatStyle.Popup
                    ControlTmp.FlatAppearance.BorderSize = 0
                    ControlTmp.BackgroundImage = Nothing
                    ControlTmp.BackColor = Color.FromArgb(220, 220, 220)
                Case GetType(DevExpress.XtraEditors.SimpleButton).ToString
                    Dim ControlTmp As SimpleButton = TmpControl
                    ControlTmp.LookAndFeel.UseDefaultLookAndFeel = False
                    ControlTmp.BackColor = Color.FromArgb(220, 220, 220)
                    ControlTmp.Font = New Font("굴림", 9)

                Case GetType(DevExpress.XtraEditors.DropDownButton).ToString
                    Dim ControlTmp As DropDownButton = TmpControl
                    ControlTmp.LookAndFeel.UseDefaultLookAndFeel = False
                    ControlTmp.BackColor = Color.FromArgb(220, 220, 220)
                    ControlTmp.Font = New Font("굴림", 9)
            End Select

            ' Recursion happens after the parent is styled, so nested containers such as panels
            ' and layout controls are covered to any depth.
            If TmpControl.Controls.Count > 0 Then
                LawFormInit(TmpControl.Controls)
            End If
        Next
    End Sub
#End Region


#Region "openWebPage : 웹페이지 불러오기"
    ''' <summary>
    ''' Hands the string to Process.Start, so the shell opens it with the handler registered for it,
    ''' usually the default browser for a web address.
    ''' </summary>
    Public Shared Sub openWebPage(ByVal requestUrl As String)
        Process.Start(requestUrl)
    End Sub
#End Region

#Region "openLawmakingPDF : 웹페이지 불러오기"
    ''' <summary>
    ''' Downloads the guide PDF selected by the menu event to the Conf folder under the startup path
    ''' and opens it. It tries the primary server first and the secondary server as a fallback.
    ''' </summary>
    Public Shared Sub openLawmakingPDF(eventType As LawMenuEventType)
        Dim openPath As String = ""
        Dim tmpFileName As String = ""
        ' Each event type is mapped to a server path and a local file name; an event type not
        ' listed leaves both unset.
        Select Case eventType
            Case LawMenuEventType.w_GuideFile001
                openPath = "/file/static/pdf/CF1711"
                tmpFileName = "알법_2024"
            Case LawMenuEventType.w_GuideFile002
                openPath = "/file/static/pdf/CF0801"
                tmpFileName = "입안심사기준"
            Case LawMenuEventType.w_GuideFile006
                openPath = "/file/download/6985167/O02S9XEC174Y2TDW8PB3"
                tmpFileName = "법령입안심사기준검토자료집_2_2021"
            Case LawMenuEventType.w_GuideFile007
                openPath = "/file/download/6985168/QE67XMEW97RQVDYSXLCP"
                tmpFileName = "법령입안심사기준검토자료집_3_2021"
            Case LawMenuEventType.w_GuideFile008
                openPath = "/file/download/6985169/92S62GAAJAB0UL28SLZP"
                tmpFileName = "법령입안심사기준검토자료집_4_2021"
            Case LawMenuEventType.w_GuideFile003
                openPath = "/file/static/pdf/CF1606"
                tmpFileName = "2022년 자치법규입안길라잡이"
        End Select

        Dim wclient As MyWebClient = New MyWebClient()
        Dim tmpFile As String = Windows.Forms.Application.StartupPath + "/Conf/" + tmpFileName + ".pdf"

        Try
            ' NoCacheNoStore makes the client fetch from the server rather than reuse a cached
            ' response.
            wclient.CachePolicy = New System.Net.Cache.RequestCachePolicy(Net.Cache.RequestCacheLevel.NoCacheNoStore)

            ' Any earlier copy is deleted, so every call downloads the file again instead of
            ' reusing the saved one.
            If IO.File.Exists(tmpFile) Then
                IO.File.Delete(tmpFile)
            End If

            ' Because the file was just deleted, this condition is true and the primary server
            ' download always runs.
            If Not (IO.File.Exists(tmpFile) AndAlso FileLen(tmpFile) >= 500000) Then
                wclient.DownloadFile(ProductData.LINK_LAWMAKING_GO_KR + openPath, tmpFile)
            End If

            ' If the primary download left no file or a zero-length file, the same path is fetched
            ' from the secondary server under its /SE/edtr prefix.
            If Not (IO.File.Exists(tmpFile) AndAlso FileLen(tmpFile) <> 0) Then
                wclient.DownloadFile(ProductData.LINK_POLLMAKING_GO_KR + "/SE/edtr" + openPath, tmpFile)
            End If

            Process.Start(tmpFile)
        Catch ex As Exception
            ' Any exception in the main path leads to one retry from the secondary server; an
            ' exception from this retry propagates to the caller after Finally disposes the
            ' client.
            wclient.DownloadFile(ProductData.LINK_POLLMAKING_GO_KR + "/SE/edtr" + openPath, tmpFile)
            Process.Start(tmpFile)
        Finally
            wclient.Dispose()
        End Try

    End Sub
#End Region

#Region "LawTabTextCreate : 법령편집기 탭 내용"
    ''' <summary>
    ''' Joins the display names of the dictionary's keys with " / ". For keys named A and B it
    ''' builds "A / B / ", trims it to "A / B /", drops the final slash, and trims again to "A / B".
    ''' </summary>
    Public Shared Function LawTabTextCreate(ByVal TabRow As Dictionary(Of LawWorkDetType, String)) As String
        Dim TabText As String = ""
        For Each TmpItem In TabRow
            TabText += String.Format("{0} / ", UtilLawTypeNameCode.GetLawTypeData(TmpItem.Key, LawTypeDataUtil.TypeStringType.Name, True))
        Next
        If TabText.Length = 0 Then
            TabText = ""
        Else
            ' The substring is taken on the trimmed text, so the character removed is the trailing
            ' slash rather than the trailing space.
            TabText = TabText.Trim.Substring(0, TabText.Trim.Length - 1)
        End If

        Return TabText.Trim
    End Function
#End Region

#Region "StrToByteArray : MCUID String to Byte 변환" '//2021.09.24 Byte Array로 변환

    ''' <summary>
    ''' Uses UTF-16 little-endian encoding, so each character becomes two bytes; "AB" yields 4
    ''' bytes.
    ''' </summary>
    Public Shared Function StrToByteArray(ByVal str As String) As Byte()
        Return System.Text.Encoding.Unicode.GetBytes(str)
    End Function

#End Region

#Region "EncryptToBase64String : Base64로 String 암호화" '//2021.09.24 Byte 배열값을 Base64로 변환후 다시 String 변환

    ''' <summary>
    ''' Encrypts the UTF-16 bytes of the first argument with DES in ECB mode, using the UTF-16 bytes
    ''' of the second argument as the key, and returns the ciphertext as Base64.
    ''' </summary>
    Public Shared Function EncryptToBase64String(ByVal stringToEncrypt As String, ByVal SEncryptionKey As String) As String

        Try
            Dim key() As Byte = StrToByteArray(stringToEncrypt)
            ' DES needs an 8-byte key, and UTF-16 produces two bytes per character, so only a
            ' 4-character key string is accepted when DES.Key is set.
            Dim encKey() As Byte = StrToByteArray(SEncryptionKey)
            ' Create a new DESCryptoServiceProvider
            Dim DES As New System.Security.Cryptography.DESCryptoServiceProvider()

            ' Set the mode
            DES.Mode = System.Security.Cryptography.CipherMode.ECB
            DES.Key = encKey
            Dim strm As New System.IO.MemoryStream
            Dim encStream As System.Security.Cryptography.CryptoStream = New System.Security.Cryptography.CryptoStream(strm, DES.CreateEncryptor(), System.Security.Cryptography.CryptoStreamMode.Write)

            ' Perform the encryption
            encStream.Write(key, 0, key.Length - 1)
            encStream.FlushFinalBlock()

            ' Return that encryption as a Base64 string
            Return Convert.ToBase64String(strm.ToArray)
        Catch ex As Exception
            ' On any failure, such as a key of the wrong length, the exception message is returned
            ' in place of Base64 text, and callers receive it as an ordinary string.
            Return ex.Message
        End Try

    End Function

#End Region

    '-----------------------------------------------------------------------
#Region "개정문 만들기"
    ''' <summary>
    ''' 기본 AD로직 만들기
    ''' </summary> 
    ''' <remarks></remarks>
    Public Shared Sub BasicADContent(ByVal workspaceDataList As LawViewMainList, Optional ByVal adHwpData As String = Nothing)
        ' Builds the AdminRule entry named 부칙 from the base content produced by ADEditorBase. If
        ' revision text is supplied, that text is joined in front of the base content.
        Try
            ' A Nothing workspace does nothing and returns without error.
            If Not (workspaceDataList Is Nothing) Then
                Dim adEditorBase As New ADEditorBase(workspaceDataList.LawViewMainLawDataList)
                Dim baseADContent As String = adEditorBase.ADBaseDocContentLoad() ''여기서 기본문서를 읽어오면서 법령구조개정이유.xslt 파일을 읽는다.

                ' Both Nothing and an empty string take the Else branch, which stores only the
                ' base content.
                If Not (adHwpData Is Nothing) AndAlso adHwpData.Length > 0 Then '///개정문만들기
                    ''개정문이 있을경우
                    workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.AdminRule, Nothing).LawDataAdd("", "부칙", True, adHwpData, "", "", LawViewDataFileStateType.Normal, LawViewDataFileType.Form)
                    Using leHwnEdit As New LEHwpEdit
                        Try
                            ' The original revision text is kept in the Dae slot, and the combined
                            ' text is stored in the Bulchik slot below.
                            workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.AdminRule, Nothing).GetLawData().LawViewHwpData(LawWorkDetType.Dae).HwpData = adHwpData

                            ' Loads the revision text into an off-screen editor so that the base
                            ' content can be appended after its last paragraph.
                            leHwnEdit.UtilHwp.SetData(adHwpData, False)
                            leHwnEdit.UtilHwp.MoveFileEnd()
                            ' Adds a break only when the final paragraph has text, then one more
                            ' unconditionally, so exactly one blank line separates the two parts.
                            If leHwnEdit.UtilHwp.GetParaText().Trim.Length > 0 Then
                                leHwnEdit.UtilHwp.InsertText(vbCrLf)
                            End If
                            leHwnEdit.UtilHwp.InsertText(vbCrLf)
                            leHwnEdit.UtilHwp.appendHwpData(baseADContent)
                            workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.AdminRule, Nothing).GetLawData().LawViewHwpData(LawWorkDetType.Bulchik).HwpData = leHwnEdit.UtilHwp.GetData()
                        Catch ex As Exception
                            ' If editing fails, a further 부칙 entry holding only the base content
                            ' is added, and the entry added earlier with the revision text stays
                            ' in place.
                            workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.AdminRule, Nothing).LawDataAdd("", "부칙", True, baseADContent, "", "", LawViewDataFileStateType.Normal, LawViewDataFileType.Form)
                        End Try
                    End Using
                Else ''개정문이 비어있을 경우
                    workspaceDataList.LawViewMainLawDataList.LawViewLawSubUtil(LawViewType.AdminRule, Nothing).LawDataAdd("", "부칙", True, baseADContent, "", "", LawViewDataFileStateType.Normal, LawViewDataFileType.Form)
                End If
            End If
        Catch ex As Threading.ThreadInterruptedException
            ''Processing not to show
        Catch ex As Threading.ThreadAbortException
            ' Processing not to show
        Catch ex As Exception
            ' Thread interrupt and abort exceptions are swallowed silently, while every other
            ' exception is rethrown to the caller.
            Throw ex
        End Try
    End Sub
#End Region
    '-----------------------------------------------------------------------

#Region "LawNetworkInner : 내부망 확인"
    ''' <summary>
    ''' Reports True when the first dotted segment of any local host address appears in
    ''' LawEditorProgramInfo.LawNetworkInnerIP; it stops at the first match.
    ''' </summary>
    Public Shared Function LawNetworkInner() As Boolean
        Dim tmpIPSlice As String() = Nothing
        Dim CurrentIP As String = ""
        LawNetworkInner = False
        Dim DnsName As String = Dns.GetHostName()
        Dim ipAddressList As IPHostEntry = Dns.GetHostByName(DnsName)
        For TmpI As Integer = 0 To ipAddressList.AddressList.Length - 1
            CurrentIP = ipAddressList.AddressList(TmpI).ToString
            ' Only the text before the first dot is compared, so the list entries are matched
            ' against first segments, not against whole addresses.
            tmpIPSlice = CurrentIP.Split(".")
            Dim FindEndIndex As Integer = LawEditorProgramInfo.LawNetworkInnerIP.FindIndex(Function(x) x = tmpIPSlice(0))
            If FindEndIndex > -1 Then
                LawNetworkInner = True
                Exit For
            End If
        Next
    End Function
#End Region

    '20180129 텍스트 파일 관련해서 HTTP로 다운로드 하는걸로 수정
#Region "LawNetworkInner : 내부망 확인"
    ''' <summary>
    ''' Classifies the network by which probe file can be downloaded into the temp folder: the first
    ''' probe gives Lawmaking, the second gives PollLawmaking, and neither gives None.
    ''' </summary>
    Public Shared Function LawNetworkInner1() As LawNetType
        Dim link As String = UtilHttpWeb.ToServerBase("http://poll.lawmaking.go.kr/SE/edtr/check.txt")

        Dim FiledRead As String = String.Format("{0}\check.txt", UtilFolder.GetTmpFolder())



        Try
            ''DNS조회 가능한 것을 확인하기 때문에 실패하면 INT 망에서 실행해보고 실패하면 외부망
            '' IP조회가 안되어서 실패할수 있기때문에 도메인명 이보다 많이 조회하는 INT환경에도 올려서 조회후 실패하면 외부망
            If UtilHttpWeb.HttpWebFileDownLoad(link, FiledRead) = True Then
                Return LawNetType.Lawmaking
            End If
            ' Reached only when the first probe returned False without throwing.
            link = UtilHttpWeb.ToServerBase("http://poll.lawmaking.go.kr/SE/edtr/check_out.txt")
            If UtilHttpWeb.HttpWebFileDownLoad(link, FiledRead) = True Then
                Return LawNetType.PollLawmaking
            End If
            Return LawNetType.None
        Catch ex As Exception
            ' If the first probe throws, the second probe is tried here, and any exception from it
            ' also yields None, so the function never throws.
            Try
                link = UtilHttpWeb.ToServerBase("http://poll.lawmaking.go.kr/SE/edtr/check_out.txt")
                If UtilHttpWeb.HttpWebFileDownLoad(link, FiledRead) = True Then
                    Return LawNetType.PollLawmaking
                End If
                Return LawNetType.None
            Catch ex2 As Exception
                Return LawNetType.None
            End Try
        End Try
    End Function
#End Region

#Region "GetLawNetworkInnerIP : 내부망 IP 조회"
    ''' <summary>
    ''' Returns every line of the inner-network file as a separate entry. It does not store the list
    ''' in LawEditorProgramInfo; callers decide where it goes.
    ''' </summary>
    Public Shared Function GetLawNetworkInnerIP() As List(Of String)
        GetLawNetworkInnerIP = New List(Of String)
        Dim FiledRead As String = LawEditorProgramInfo.LawFilePathNetworkInnerIP
        Dim TXT_R As StreamReader = IO.File.OpenText(FiledRead)
        ' Peek returns a negative value at end of file, so the loop stops after the last line, and
        ' an empty file gives an empty list.
        While Not TXT_R.Peek() < 0
            GetLawNetworkInnerIP.Add(TXT_R.ReadLine)
        End While
        TXT_R.Close()
    End Function
#End Region

#Region "GetLawAlbubList : 화면 - 알법체크"
    ''' <summary>
    ''' Reads the whole file with the system default ANSI encoding into a shared field, and a
    ''' missing file throws before the field is changed.
    ''' </summary>
    Public Shared Sub GetLawAlbubList()
        Dim FiledRead As String = LawEditorProgramInfo.LawFilePathAlbub
        Dim FileLoad As String = My.Computer.FileSystem.ReadAllText(FiledRead, System.Text.Encoding.Default)
        LawEditorProgramInfo.LawAlbubList = Nothing
        LawEditorProgramInfo.LawAlbubList = FileLoad
    End Sub
#End Region

#Region "EasyLawAnalysis : 화면 - DiffView"
    Public Shared Sub EasyLawAnalysis()
        Dim FiledRead As String = LawEditorProgramInfo.LawFilePathEasyLaw
        Dim FileLoad As String = My.Computer.FileSystem.ReadAllText(FiledRead, System.Text.Encoding.Default)
        LawEditorProgramInfo.EasyLawAnalysis = Nothing
        LawEditorProgramInfo.EasyLawAnalysis = FileLoad
    End Sub

    ''' <summary>
    ''' Same pattern as the other loaders: the whole file is read with the default encoding and
    ''' replaces the shared field.
    ''' </summary>
    Public Shared Sub wordAnalysis()
        Dim FiledRead As String = LawEditorProgramInfo.LawFilePathEasyLaw2
        Dim FileLoad As String = My.Computer.FileSystem.ReadAllText(FiledRead, System.Text.Encoding.Default)
        LawEditorProgramInfo.wordAnalysis = Nothing
        LawEditorProgramInfo.wordAnalysis = FileLoad
    End Sub

    ''' <summary>
    ''' Loads three files in order; if a later file fails to read, the fields already set by earlier
    ''' reads keep their new values.
    ''' </summary>
    Public Shared Sub wordAnalysisNew()
        Dim FiledRead As String = LawEditorProgramInfo.LawFilePathCheckWordNew
        Dim FileLoad As String = My.Computer.FileSystem.ReadAllText(FiledRead, System.Text.Encoding.Default)
        LawEditorProgramInfo.wordAnalysisNew = Nothing
        LawEditorProgramInfo.wordAnalysisNew = FileLoad

        Dim FiledRead2 As String = LawEditorProgramInfo.LawFilePathCheckWordAbbreviation
        Dim FileLoad2 As String = My.Computer.FileSystem.ReadAllText(FiledRead2, System.Text.Encoding.Default)
        LawEditorProgramInfo.Abbr = Nothing
        ' Splitting on CR, LF and CRLF with empty entries removed gives one entry per non-blank
        ' line, whatever the line endings. For example, "a" CRLF "b" splits into "a", an empty
        ' string and "b", and the empty string is then dropped.
        LawEditorProgramInfo.Abbr = FileLoad2.Split(New String() {vbCr, vbLf, vbCrLf}, System.StringSplitOptions.RemoveEmptyEntries)

        Dim FiledRead3 As String = LawEditorProgramInfo.LawFilePathCheckWordHelp
        Dim FileLoad3 As String = My.Computer.FileSystem.ReadAllText(FiledRead3, System.Text.Encoding.Default)
        LawEditorProgramInfo.wordAnalysisNewHelp = Nothing
        LawEditorProgramInfo.wordAnalysisNewHelp = FileLoad3
    End Sub

    ''' <summary>
    ''' Reads the spacing-check file into its shared field in the same way as the other loaders.
    ''' </summary>
    Public Shared Sub wordAnalysisSpace()
        Dim FiledRead As String = LawEditorProgramInfo.LawFilePathCheckSpace
        Dim FileLoad As String = My.Computer.FileSystem.ReadAllText(FiledRead, System.Text.Encoding.Default)
        LawEditorProgramInfo.wordAnalysisSpace = Nothing
        LawEditorProgramInfo.wordAnalysisSpace = FileLoad
    End Sub

    ''' <summary>
    ''' Reads the Hanja-check file into its shared field in the same way as the other loaders.
    ''' </summary>
    Public Shared Sub wordAnalysisHanja()
        Dim FiledRead As String = LawEditorProgramInfo.LawFilePathCheckHanja
        Dim FileLoad As String = My.Computer.FileSystem.ReadAllText(FiledRead, System.Text.Encoding.Default)
        LawEditorProgramInfo.wordAnalysisHanja = Nothing
        LawEditorProgramInfo.wordAnalysisHanja = FileLoad
    End Sub
#End Region

#Region "GetLawAutoList : 화면 - 입법과정 체크"
    ''' <summary>
    ''' Reads the legislative-process check file into its shared field in the same way as the other
    ''' loaders.
    ''' </summary>
    Public Shared Sub GetLawAutoList()
        Dim FiledRead As String = LawEditorProgramInfo.LawFilePathAuto
        Dim FileLoad As String = My.Computer.FileSystem.ReadAllText(FiledRead, System.Text.Encoding.Default)
        LawEditorProgramInfo.LawAutoList = Nothing
        LawEditorProgramInfo.LawAutoList = FileLoad
    End Sub
#End Region

#Region "GetNewJoMun : 최신조문 설정"
    ''' <summary>
    ''' Unlike the other loaders, this one assigns directly without clearing the field first; the
    ''' result is the same once the read succeeds.
    ''' </summary>
    Public Shared Sub GetNewJoMun()
        Dim FiledRead As String = LawEditorProgramInfo.LawFilePathNewJoMun
        Dim FileLoad As String = My.Computer.FileSystem.ReadAllText(FiledRead, System.Text.Encoding.Default)
        LawEditorProgramInfo.NewJoMunList = FileLoad.ToString
    End Sub
#End Region

#Region "FormShow : 폼을 엽니다."
    ''' <summary>
    ''' Shows a form modelessly and uses the form's Name to decide whether an open instance is
    ''' replaced or reused. It returns True when the OpenForm instance was shown and False when an
    ''' existing instance was shown instead.
    ''' </summary>
    Public Shared Function FormShow(ByVal OpenForm As Form, ByVal Owner As Form, Optional ByVal ReLoad As Boolean = False, Optional ByVal showMulti As Boolean = False) As Boolean
        Dim LoadForm As Form = Nothing
        Dim IsLoad As Boolean
        IsLoad = False
        OpenForm.Owner = Owner
        OpenForm.ShowInTaskbar = False
        ' Lookup is by Name, so a different instance of the same form class with the same name
        ' counts as already open.
        If Not Application.OpenForms(OpenForm.Name) Is Nothing Then
            LoadForm = Application.OpenForms(OpenForm.Name)
            IsLoad = True
        End If
        If IsLoad Then
            ' A visible open instance is closed and replaced when ReLoad is False. When ReLoad is
            ' True, or the instance is hidden, the existing instance is shown again, and OpenForm
            ' keeps the Owner set above but is never shown.
            If ReLoad = False And LoadForm.Visible = True Then
                LoadForm.Close()
                OpenForm.Show()
            Else
                LoadForm.Show()
                Return False
            End If
        Else
            OpenForm.Show()
        End If
        Return True
    End Function
#End Region

#Region "GetLatestInstalledHwpCtrlHexVersion : 한글 컨트롤 버전확인"
    ''' <summary>
    ''' Packs the four file-version parts into one 32-bit number, one byte per part. It returns 0
    ''' when no file exists at the path.
    ''' </summary>
    Public Shared Function GetLatestInstalledHwpCtrlHexVersion() As UInteger
        Dim filePath As String = "" '2021.09.24 한글오피스 체험판 관련 체크 제거
        If System.IO.File.Exists(filePath) = False Then

            Return 0
        End If

        Dim a As Integer = 0
        Dim b As Integer = 0
        Dim c As Integer = 0
        Dim d As Integer = 0
        UtilFile.GetFileVersion(filePath, a, b, c, d)

        Dim str As String = System.String.Format("0x{0}{1}{2}{3}", a.ToString("x2"), b.ToString("x2"), c.ToString("x2"), d.ToString("x2"))
        Return Convert.ToUInt32(str, 16)
    End Function
#End Region

    '------------------------------------------------------------------------------------
    '20160105 법령명 수정
    '------------------------------------------------------------------------------------
#Region "SetLawTopTitle : 법령명(상위탑)을 설정한다."
    ''' <summary>
    ''' Derives the draft title from the top type and the law type names: 법률 gives 법률안, and any of
    ''' the three decree types gives 령안.
    ''' </summary>
    Public Shared Function SetLawTopTitle(ByVal LawViewMainLawData As LawViewMainLawData) As String
        Dim LawTitle As String = ""
        Dim TopTitle As String = UtilLawTypeNameCode.GetLawTypeData(LawViewMainLawData.LawTopType, LawTypeDataUtil.TypeStringType.Name, True)
        Dim lawType As String = UtilLawTypeNameCode.GetLawTypeData(LawViewMainLawData.LawType, LawTypeDataUtil.TypeStringType.Name, True)

        ' Under 행정규칙 and 자치법규 the law type name is always followed by 안; any other combination
        ' returns an empty title.
        Select Case TopTitle
            Case "법령"
                Select Case lawType
                    Case "법률"
                        LawTitle = String.Format("{0}안", lawType)
                    Case "대통령령", "총리령", "부령"
                        LawTitle = "령안"
                End Select
            Case "행정규칙"
                LawTitle = String.Format("{0}안", lawType)
            Case "자치법규"
                LawTitle = String.Format("{0}안", lawType)
        End Select
        Return LawTitle
    End Function
#End Region

#Region "SuspendLayout(Global)"

    ''' <summary>
    ''' Suspends or resumes layout on a control and then on all its descendants, parent first.
    ''' </summary>
    Public Shared Sub SuspendLayout(con As Control, ByVal bSuspend As Boolean)

        ' Calls must be made in pairs, suspend and then resume, on the same root; otherwise
        ' descendants stay suspended and stop laying out.
        If bSuspend Then
            con.SuspendLayout()
        Else

            ' Resuming with True forces a pending layout on each control as it resumes.
            con.ResumeLayout(True)

        End If

        If con.Controls.Count > 0 Then

            For Each c As Control In con.Controls

                Call SuspendLayout(c, bSuspend)

            Next

        End If

    End Sub

#End Region

End Class
