''' <summary>
''' Holds editor state shared by every instance: clipboard text, find and replace histories, and the
''' registry LeHwpEditList of LEHwpEdit controls. HwpTmpShow loads data into a new temporary form
''' and shows it. openHwpCtrlList filters out controls named LeHwpEditMain or ending in _FormFix.
''' Its count and disposeHwpCtrl build on that filter; disposeHwpCtrl disposes each control on its
''' own thread and ignores failures one control at a time.
''' </summary>
Public MustInherit Class LEHwpEditGlobal

    Public Shared ClipboardHwpData As String
    Public Shared FindHistory As New List(Of String)
    Public Shared ReplaceHistory As New List(Of String)


    Friend Shared LeHwpEditList As New List(Of LEHwpEdit)

    ''' <summary>
    ''' 다음 메소드의 경우 화면에 메시지를 뿌리는 구나...
    ''' </summary>
    Public Shared Sub HwpTmpShow(ByVal sData As String)
        Dim frm As New LawEditor.FrameWork.HwpControl.frmHwpTmp
        frm.Name = "LeHwpEditMain"
        frm.LeHwpEditMain.UtilHwp.SetData(sData, False)
        frm.Show()
    End Sub

    '@@ 프로세스 프로스트 오류로 추정되어 확인을 위하여 사용하고 있다
    Public Shared ReadOnly Property openHwpCtrlList() As List(Of LEHwpEdit)
        Get
            Return LeHwpEditList.FindAll(Function(x) x.Name <> "LeHwpEditMain" And Not x.Name.ToString.EndsWith("_FormFix"))
        End Get
    End Property

    Public Shared ReadOnly Property HwpCtlCloseDisposeCount() As Integer
        Get
            Return openHwpCtrlList.Count
        End Get
    End Property

    Public Shared Sub disposeHwpCtrl()
        Dim HwpEd As LEHwpEdit

        Try
            For Each HwpEd In openHwpCtrlList
                Try
                    If HwpEd.InvokeRequired Then
                        HwpEd.BeginInvoke(New System.Windows.Forms.MethodInvoker(AddressOf HwpEd.Dispose))
                    Else
                        HwpEd.Dispose()
                    End If
                Catch ex As Exception

                End Try
            Next
        Catch ex As Exception

        End Try
    End Sub


End Class
