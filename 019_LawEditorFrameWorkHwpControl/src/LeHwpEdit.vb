' User control that wraps the Hwp ActiveX control AxHwpCtrl1 and exposes it to the rest of the
' program. The constructor registers a file path checker module with the control, creates a
' UtilHwpCtrl bound to the same control, routes its save-as event to the active main form and adds
' the editor to a global list. The control's events are raised again as this class's own events.
' Documents are either loaded directly with SetTextFile or, when inserting, loaded into a
' temporary editor, copied from there and pasted at this editor's caret.
Imports LawEditor.FrameWork.Com

Public Class LEHwpEdit

    Private ActFrm As Form
    Private Delegate Sub DelegateSaveHwp(ByVal state As HWPWorkType)
    ''' <summary>
    ''' Holds ChangeHWPWorkStatus bound to the active main form, so that HwpSaveAs can pass it to
    ''' that form's Invoke.
    ''' </summary>
    Private HwpStatusChanged As DelegateSaveHwp
    Public UtilHwp As UtilHwpCtrl
    Public HwpStackTrace As System.Diagnostics.StackTrace

#Region "Event"
    Public Event HwpOnMouseLButtonDown(ByVal sender As Object, ByVal e As AxHWPCONTROLLib._DHwpCtrlEvents_OnMouseLButtonDownEvent)
    Public Event HwpEnter(ByVal sender As LEHwpEdit, ByVal e As System.EventArgs)
    Public Event HwpLeave(ByVal sender As LEHwpEdit)
    Public Event HwpOnScroll(ByVal sender As Object, ByVal e As AxHWPCONTROLLib._DHwpCtrlEvents_OnScrollEvent)
    Public Event HwpNotifyMessage(ByVal sender As LEHwpEdit, ByVal e As AxHWPCONTROLLib._DHwpCtrlEvents_NotifyMessageEvent)
    Public Event HwpPreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs)
#End Region

#Region "Control Event"
    Private Sub AxHwpCtrl1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles AxHwpCtrl1.Enter
        RaiseEvent HwpEnter(Me, e)
    End Sub

    Private Sub AxHwpCtrl1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles AxHwpCtrl1.Leave
        RaiseEvent HwpLeave(Me)
    End Sub
    Private Sub AxHwpCtrl1_OnMouseLButtonDown(ByVal sender As Object, ByVal e As AxHWPCONTROLLib._DHwpCtrlEvents_OnMouseLButtonDownEvent) Handles AxHwpCtrl1.OnMouseLButtonDown
        RaiseEvent HwpOnMouseLButtonDown(Me, e)
    End Sub
    Private Sub AxHwpCtrl1_OnScroll(ByVal sender As Object, ByVal e As AxHWPCONTROLLib._DHwpCtrlEvents_OnScrollEvent) Handles AxHwpCtrl1.OnScroll
        ' HwpOnScroll and HwpPreviewKeyDown pass on the control's own sender, while the other
        ' events pass this editor as sender.
        RaiseEvent HwpOnScroll(sender, e)
    End Sub
    Private Sub AxHwpCtrl1_NotifyMessage(ByVal sender As Object, ByVal e As AxHWPCONTROLLib._DHwpCtrlEvents_NotifyMessageEvent) Handles AxHwpCtrl1.NotifyMessage
        RaiseEvent HwpNotifyMessage(Me, e)
    End Sub
    Private Sub AxHwpCtrl1_PreviewKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles AxHwpCtrl1.PreviewKeyDown
        RaiseEvent HwpPreviewKeyDown(sender, e)
    End Sub
#End Region

#Region "Initiate Control"

    Public Sub New()
        ' Records how far construction got. A failure in designer setup or module registration
        ' (steps 1 and 2) raises HwpInitException. A failure in step 3 is only logged, which can
        ' leave UtilHwp partly set up and the editor missing from the global list.
        Dim nStep As Integer = 1
        Try
            InitializeComponent()
            nStep = 2
            ' If the control accepts the named module, its handle is set to 100. Otherwise
            ' RegisterModule writes the checker DLL path to the registry and registers the module
            ' again.
            If AxHwpCtrl1.RegisterModule("FilePathCheckDLL", "HwpFilePathCheckerSE") Then
                AxHwpCtrl1.RegisterModule("FilePathCheckHandle", 100)
            Else
                RegisterModule()
            End If
            nStep = 3
            UtilHwp = New UtilHwpCtrl
            ' UtilHwp works on this same control, so every UtilHwp call acts on this editor's
            ' document.
            UtilHwp.AxHwpCtrl1 = Me.AxHwpCtrl1

            UtilHwp.ShowPaperLayout(25)
            AddHandler Me.UtilHwp.EventSaveAs, New UtilHwpCtrl.DelegateSaveAs(Of HWPWorkType)(AddressOf HwpSaveAs)
            UtilHwp.SetToolBar(UtilHwpCtrl.ToolBarType.Base)
            UtilHwp.ShowToolBar = False
            LEHwpEditGlobal.LeHwpEditList.Add(Me)
        Catch ex As System.Threading.ThreadInterruptedException
        Catch tae As System.Threading.ThreadAbortException
        Catch ex As Exception
            ' Thread interrupt and abort exceptions are caught without logging. Every other
            ' exception is logged before the step check.
            UtilLog.DateLog(ex)

            If nStep <= 2 Then
                Throw New HwpInitException
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Handles UtilHwp.EventSaveAs: hands the save state on to the active main window (IFrmMain)
    ''' on that window's thread.
    ''' </summary>
    Private Sub HwpSaveAs(ByVal status As HWPWorkType)
        ' ActiveForm can be Nothing when the application is not active. TypeOf then fails, and the
        ' status is dropped. Invoke blocks until the form's thread has run ChangeHWPWorkStatus.
        ActFrm = Form.ActiveForm
        If TypeOf ActFrm Is IFrmMain Then
            HwpStatusChanged = AddressOf CType(ActFrm, IFrmMain).ChangeHWPWorkStatus
            ActFrm.Invoke(HwpStatusChanged, status)
        End If
    End Sub

#End Region

#Region "Document Managment"


    ''' <summary>
    ''' 지정한 위치로 캐럿을 옮기기(한글)       
    ''' </summary>
    ''' <remarks></remarks>
    Public Function SetPos(ByVal nList As Integer, ByVal nPara As Integer, ByVal nPos As Integer)

        ' Has no declared return type, so it returns Object, and that is always Nothing.
        AxHwpCtrl1.SetPos(nList, nPara, nPos)

        Return Nothing

    End Function
    ''' <summary>
    ''' 실행 시키는 함수 
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub HwpRun(ByVal id As String)
        ' id is handed to the control's Run unchanged as the name of the action to execute.
        AxHwpCtrl1.Run(id)
    End Sub


    ''' <summary>
    ''' 한글 문서 내에 캐럿 이 있는 문단의 텍스트를 얻어온 다.(한글)       
    ''' </summary>
    ''' <param name="sTxt"></param>
    ''' <remarks></remarks>
    Public Function GetTextBlock(ByRef sTxt As String) As Integer

        Dim hps As HWPCONTROLLib.HwpParameterSet
        Dim nGetTextRst As Integer ' 텍스트 수집 결과 값    

        ' 현재 캐럿 이 있는 문단의 문단 끝까지 수집       
        AxHwpCtrl1.InitScan()

        ' 파라 미터 셋 얻어 오 기         
        hps = AxHwpCtrl1.CreateSet("GetText")

        ' 텍스트를 수집해 온 다.           
        nGetTextRst = AxHwpCtrl1.GetTextBySet(hps)

        ' 수집된 텍스트를 얻어 온다.                  
        sTxt = hps.Item("Text")

        ' Ends the scan that InitScan opened. Each call of this method opens and closes its own
        ' scan.
        AxHwpCtrl1.ReleaseScan()

        ' Returns the result code from GetTextBySet. sTxt holds only the text that this single
        ' call gathered.
        Return nGetTextRst

    End Function


    ''' <summary>
    ''' Nothing is ignored. With bInsert the data is pasted at the caret through InsertDocument.
    ''' Otherwise the document is replaced, and an empty string leaves it as it was. Any exception,
    ''' including one rethrown by InsertDocument, is logged here and never reaches the caller.
    ''' </summary>
    Public Sub SetData(ByVal strData As String, Optional ByVal bInsert As Boolean = False)
        If strData Is Nothing Then
            Return
        End If

        Try
            If bInsert = True Then
                InsertDocument(strData)
            Else
                If strData.Length > 0 Then
                    '불러오기 옵션은 다음과 같다 
                    '"lf:setcursor;" : 문서 시작 부분으로 옮기기 
                    '"lf:hwp;" : HWP 포맷 문서로 불러 온다 
                    '"lf:copy;" : 전체 문서 선택 
                    If 1 <> AxHwpCtrl1.SetTextFile(strData, "HWP", "") Then
                        ' SetTextFile signals success with 1. Any other result becomes this
                        ' exception, which the Catch below only logs.
                        Throw New Exception("한글 컨트롤 SetTextFile 에러")
                    End If
                End If
            End If
        Catch ex As System.Threading.ThreadInterruptedException
        Catch tae As System.Threading.ThreadAbortException
        Catch ex As Exception
            UtilLog.DateLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Loads strData into a temporary LEHwpEdit, selects from its start, runs Copy and pastes the
    ''' copy at this editor's caret. Building that editor registers the checker module again. It is always disposed, which takes it out of
    ''' the global list. Other exceptions are rethrown.
    ''' </summary>
    Public Sub InsertDocument(ByVal strData As String, Optional ByVal isVbCrLf As Boolean = True)
        ' The temporary editor goes through the full constructor, so it registers the module and
        ' joins the global list like any other editor.
        Dim CopyHwp As New LEHwpEdit
        Try

            CopyHwp.UtilHwp.SetData(strData, False)
            CopyHwp.UtilHwp.MoveToBegin()
            CopyHwp.UtilHwp.SelectCtrlFront()
            CopyHwp.UtilHwp.Copy()
            UtilHwp.Paste()

        Catch ex As System.Threading.ThreadInterruptedException
        Catch tae As System.Threading.ThreadAbortException
        Catch ex As Exception
            ' Passes the failure on to the caller. SetData, when it is the caller, logs it.
            Throw ex
        Finally
            ' Runs after success and after failure alike, so the temporary editor never outlives
            ' this call.
            CopyHwp.Dispose()
            CopyHwp = Nothing
        End Try

    End Sub

#End Region

#Region "RegisterModule"
    Public Sub RegisterModule()
        Dim strNewValue As String

        ' Uses the executable's folder with a trailing backslash. An executable in folder D gives
        ' D\FilePathCheckerModule.dll below.
        Dim path As String = String.Format("{0}\", System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath))

        strNewValue = String.Format("{0}FilePathCheckerModule.dll", path)

        Dim strOldValue As String = LawEditor.FrameWork.Com.UtilRegistry.ReadValue("Software\Hnc\HwpCtrl\Modules", "HwpFilePathCheckerSE", UtilRegistry.RegistryType.CurrentUser)
        ' The comparison ignores case. The registry is written only when the stored path differs,
        ' for example when the value is missing or points to another folder.
        If String.Compare(strNewValue, strOldValue, True) = 0 Then

        Else
            UtilRegistry.WriteValue("Software\Hnc\HwpCtrl\Modules", "HwpFilePathCheckerSE", strNewValue, UtilRegistry.RegistryType.CurrentUser)
        End If

        ' The result of this second registration is not checked.
        AxHwpCtrl1.RegisterModule("FilePathCheckDLL", "HwpFilePathCheckerSE")


    End Sub
#End Region


End Class
