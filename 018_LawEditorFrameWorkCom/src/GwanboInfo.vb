' Holds one record behind the IGwanbo interface. The caller sets OpenKeyType, OpenKey and
' LocatedLoadLawFilePath, then calls WebRequestLawInfoFromServer. That method asks the editor
' server for the record's fields and hands off to DownloadLawFileFromServer, which starts a
' background thread running LawFiledownload to save the server file at FL_PTH into the local path.
' When OpenKey is "batch" no server call is made; setting LocatedLoadLawFilePath fills ANC_NO and
' ANC_YD from the file name instead. The HttpWebHelper field is replaced at each step rather than
' shared between them.
Imports System.Threading

Public Class GwanboInfo
    Implements IGwanbo


    'DeclareEvent
    Public Event SucessCreateFile As IGwanbo.SucessCreateFileEventHandler Implements IGwanbo.SucessCreateFile
    Public Event CreatedGwanboFile As IGwanbo.CreatedGwanboFileEventHandler Implements IGwanbo.CreatedGwanboFile
    Public Event BatchGwanbo As IGwanbo.BatchGwanboEventHandler Implements IGwanbo.BatchGwanbo

    'Constructor
    Private HttpWebHelper As HttpWebHelper
    ''' <summary>
    ''' Set each time a download starts; StopThreadService aborts whichever thread it last held.
    ''' </summary>
    Private ThreadLawDownload As Thread
    Private LawProcessEvent As System.Threading.ManualResetEvent

    ''' <summary>
    ''' Text fields start as empty strings, while OpenKey, OpenKeyType and the path fields stay
    ''' Nothing until a caller sets them.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        _ANC_NO = ""
        _ANC_YD = ""
        _blnSaved = False
        _LS_NM = ""
        _LS_CLS_NM = ""
        _CPT_OFI_ORG_NM = ""
        _Replaced_Org_Nm = False
    End Sub

    'Property
    Public Property ANC_NO As String Implements IGwanbo.ANC_NO
        Get
            Return _ANC_NO
        End Get
        Set(value As String)
            _ANC_NO = value
        End Set
    End Property
    ''' <summary>
    ''' The date is stored as text and parsed with CDate on every read, so a read fails when the
    ''' stored text is not a date; the setter writes CStr of the value.
    ''' </summary>
    Public Property ANC_YD As Date Implements IGwanbo.ANC_YD
        Get
            Return CDate(_ANC_YD)
        End Get
        Set(value As Date)
            Me._ANC_YD = CStr(value)
        End Set
    End Property
    Public Property blnSaved As Boolean Implements IGwanbo.blnSaved
        Get
            Return _blnSaved
        End Get
        Set(value As Boolean)
            _blnSaved = value
        End Set

    End Property
    Public Property CPT_OFI_ORG_NM As String Implements IGwanbo.CPT_OFI_ORG_NM
        Get
            Return _CPT_OFI_ORG_NM
        End Get
        Set(value As String)
            _CPT_OFI_ORG_NM = value
        End Set

    End Property
    Public Property DocumentPreview As Boolean Implements IGwanbo.DocumentPreview
        Get
            Return _DocumentPreview
        End Get
        Set(value As Boolean)
            _DocumentPreview = value
        End Set
    End Property
    ''' <summary>
    ''' Set only by WebRequestLawInfoFromServer when the key type or key is not accepted; that
    ''' branch records the exception here instead of throwing it.
    ''' </summary>
    Public ReadOnly Property FailedMessage As System.Exception Implements IGwanbo.FailedMessage
        Get
            Return _FailedMessage
        End Get
    End Property
    ''' <summary>
    ''' Filled only from the server response; LawFiledownload skips the download while this is
    ''' Nothing or blank.
    ''' </summary>
    Public ReadOnly Property FL_PTH As String Implements IGwanbo.FL_PTH
        Get
            Return _FL_PTH
        End Get
    End Property
    Public Property LocateSaveLawFilePath As String Implements IGwanbo.LocateSaveLawFilePath
        Get
            Return _LocateSaveLawFilePath
        End Get
        Set(value As String)
            _LocateSaveLawFilePath = value
        End Set
    End Property
    Public Property LS_CLS_Nm As String Implements IGwanbo.LS_CLS_Nm
        Get
            Return _LS_CLS_NM
        End Get
        Set(value As String)
            _LS_CLS_NM = value
        End Set

    End Property
    Public Property LS_Nm As String Implements IGwanbo.LS_Nm
        Get
            Return _LS_NM
        End Get
        Set(value As String)
            _LS_NM = value
        End Set

    End Property

    Public Property OpenKey As String Implements IGwanbo.OpenKey
        Get
            Return _OpenKey
        End Get
        Set(value As String)
            _OpenKey = value
        End Set
    End Property

    Public Property OpenKeyType As String Implements IGwanbo.OpenKeyType
        Get
            Return _OpenKeyType
        End Get
        Set(value As String)
            _OpenKeyType = value
        End Set
    End Property

    Public Property RequestFilePath As String Implements IGwanbo.RequestFilePath
        Get
            Return _RequestFilePath
        End Get
        Set(value As String)
            _RequestFilePath = value
        End Set
    End Property


    Public Property RequestNo As Integer Implements IGwanbo.RequestNo
        Get
            Return _RequestNo
        End Get
        Set(value As Integer)
            _RequestNo = value
        End Set
    End Property
    Public ReadOnly Property REV_TYPE As String Implements IGwanbo.REV_TYPE
        Get
            Return _REV_TYPE
        End Get
    End Property
    Public ReadOnly Property UserSeq As String Implements IGwanbo.UserSeq
        Get
            Return _UserSeq
        End Get
    End Property

    'Variable
    Private _ANC_NO As String
    Private _ANC_YD As String
    Private _blnSaved As Boolean
    Private _CPT_OFI_ORG_NM As String
    Private _DocumentPreview As Boolean
    Private _FailedMessage As System.Exception
    Private _FL_PTH As String
    Private _LocateSaveLawFilePath As String
    Private _LS_CLS_NM As String
    Private _LS_NM As String
    Private _OpenKey As String
    Private _OpenKeyType As String
    Private _RequestFilePath As String
    Private _RequestNo As Integer
    Private _REV_TYPE As String
    Private _UserSeq As String
    Private _LocatedLoadLawFilePath As String
    Private _officialDocData As String
    Private _planDocuData As String
    Private _index As Integer
    ''' <summary>
    ''' Starts as a new UserControl, so ctrl is not Nothing before a caller assigns one.
    ''' </summary>
    Private _ctrl As New UserControl

    'Function
    Public Sub WebRequestLawInfoFromServer() Implements IGwanbo.WebRequestLawInfoFromServer

        Try
            ' A "batch" key returns at once, because for batch records ANC_NO and ANC_YD come from
            ' the file name in the LocatedLoadLawFilePath setter, not from the server.
            If _OpenKeyType = "gwanbo" AndAlso _OpenKey.Length > 0 AndAlso _OpenKey = "batch" Then
                Return
            ElseIf _OpenKeyType = "gwanbo" AndAlso _OpenKey.Length > 0 AndAlso _OpenKey.Equals("batch") = False Then
                ' The key is sent as GZT_SEQ. Only the first returned row is read; if no rows come
                ' back, the fields keep their previous values and the download is still attempted.
                Me.HttpWebHelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.getLawmkGwanboInfo, HttpWebHelper.HttpWebServerType.EditorServer)
                HttpWebHelper.WebParameter.Add("GZT_SEQ", _OpenKey)
                Dim doc As DataTable = Me.HttpWebHelper.HttpWebRequest

                If doc IsNot Nothing AndAlso doc.Rows.Count > 0 Then
                    _LS_NM = CType(doc.Rows(0).Item("LS_NM"), String)
                    _LS_CLS_NM = CType(doc.Rows(0).Item("LS_CLS_NM"), String)
                    _REV_TYPE = CType(doc.Rows(0).Item("REV_TYPE_DESC"), String)
                    _ANC_NO = CType(doc.Rows(0).Item("ANC_NO"), String)
                    ' Kept as the server's text; the ANC_YD property parses it when read.
                    _ANC_YD = CType(doc.Rows(0).Item("ANC_YD"), String)
                    _CPT_OFI_ORG_NM = CType(doc.Rows(0).Item("CPT_OFI_ORG_NM"), String)
                    _FL_PTH = CType(doc.Rows(0).Item("FL_PTH"), String)
                End If

                ' LocatedLoadLawFilePath must already be set, or this call throws.
                DownloadLawFileFromServer()
            Else
                ' Any other key type, or an empty key, ends here without a request, so callers
                ' must check FailedMessage.
                _FailedMessage = New Exception("확인되지 않은 관보자료입니다.")
            End If
        Catch ex As Exception
            Throw ex

        End Try
    End Sub
    Public Sub DownloadLawFileFromServer() Implements IGwanbo.DownloadLawFileFromServer
        Try
            ' The local destination is checked before the thread starts because the thread writes
            ' the downloaded file there.
            If _LocatedLoadLawFilePath.Length = 0 Then
                Throw New Exception("저장 경로가 지장되지 않았습니다.")
            End If
            ' The download runs on its own thread, so this returns before the file is written, and
            ' exceptions raised inside that thread do not reach this caller.
            ThreadLawDownload = New Thread(AddressOf LawFiledownload)
            ThreadLawDownload.Start()
        Catch ex As Exception
            StopThreadService()
            Throw ex
        End Try

    End Sub
    Private Sub StopThreadService()
        If ThreadLawDownload IsNot Nothing Then
            ThreadLawDownload.Abort()
        End If
    End Sub
    Private Sub LawFiledownload()
        Try
            ' Downloads only for a server-loaded record: key type "gwanbo", a non-empty key and a
            ' non-blank FL_PTH.
            If _OpenKeyType = "gwanbo" AndAlso _OpenKey.Length > 0 AndAlso Not IsNothing(_FL_PTH) AndAlso _FL_PTH.Trim.Length > 0 Then
                Me.HttpWebHelper = New HttpWebHelper(HttpWebHelper.HttpWebHelperType.LE_File_Download, HttpWebHelper.HttpWebServerType.EditorServer)
                With Me.HttpWebHelper
                    .WebParameter.Add("COMMON_FILE_PATH", _FL_PTH)
                    ' Writes the server file named by FL_PTH to the path held in
                    ' LocatedLoadLawFilePath.
                    .HttpWebDownLoad(_LocatedLoadLawFilePath)
                End With
            End If
        Catch ex As Exception
            Throw ex
        Finally
            ThreadLawDownload.Abort()
        End Try
    End Sub
    Public Property LocatedLoadLawFilePath As String Implements IGwanbo.LocatedLoadLawFilePath
        Get
            Return _LocatedLoadLawFilePath
        End Get
        Set(value As String)
            ' The path is stored first, so it is kept even if the name parsing below throws.
            _LocatedLoadLawFilePath = value
            Try
                If _OpenKey = "batch" Then
                    Dim filename As String
                    Dim pattern As String = "^제?[0-9]*호?_?[가-힣a-zA-Z0-9\s+]*.?[hwpx]*"
                    ' Takes the text after the last backslash; with none, LastIndexOf gives -1 and
                    ' the whole value is used. For example, "C:\docs\x.hwp" gives "x.hwp".
                    filename = value.Substring(value.LastIndexOf("\") + 1).ToString
                    ' ANC_NO and ANC_YD take results 1 and 3 that UtilString.RegExReturnMatchSeq
                    ' returns for this pattern on the file name.
                    _ANC_NO = UtilString.RegExReturnMatchSeq(pattern, filename, 1, True)
                    _ANC_YD = UtilString.RegExReturnMatchSeq(pattern, filename, 3, True)
                End If

            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property
    Public Property OfficialDocData As String Implements IGwanbo.OfficialDocData
        Get
            Return _officialDocData
        End Get
        Set(value As String)
            _officialDocData = value
        End Set
    End Property
    Public Property PlanDocuData As String Implements IGwanbo.PlanDocuData
        Get
            Return _planDocuData
        End Get
        Set(value As String)
            _planDocuData = value
        End Set
    End Property
    Public Property Index As Integer Implements IGwanbo.Index
        Get
            Return _index
        End Get
        Set(value As Integer)
            _index = value
        End Set
    End Property
    Public Property ctrl As System.Windows.Forms.UserControl Implements IGwanbo.ctrl
        Get
            Return _ctrl
        End Get
        Set(value As System.Windows.Forms.UserControl)
            _ctrl = value
        End Set
    End Property
    Private _Replaced_Org_Nm As Boolean = False
    Public Property Replaced_Org_Nm As Boolean Implements IGwanbo.Replaced_Org_Nm
        Get
            Return _Replaced_Org_Nm
        End Get
        Set(value As Boolean)
            _Replaced_Org_Nm = value
        End Set
    End Property
End Class
