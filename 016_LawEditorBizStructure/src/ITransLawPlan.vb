' Converts revision command groups back into output for a LAW workspace, one requested view at a
' time. For BODY, InverseTransformation loads the stored body HWP data into a new editor and
' applies the BODY_REV groups, then stores and returns the edited data. For AD it converts the
' AD_REV groups and returns that result as text. For AT or FM it runs the AT_REV and then the
' FM_REV conversion and returns an empty string, and each branch sets workViewType before calling
' into ITransBase.
Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl

Public Class ITransLawPlan
    Inherits ITransBase
    Implements ITransUtil

    Sub New(ByVal sRevData As String, ByVal revCoreData As RevCoreData, ByVal EFDate As String)
        MyBase.New(sRevData, revCoreData, EFDate)
    End Sub

    ''' <summary>
    ''' Json 데이터를 한글파일로 Parsing
    ''' </summary>
    Public Function InverseTransformation(ByVal viewType As FrameWork.Com.LawViewType) As String Implements ITransUtil.InverseTransformation

        ' Stays empty for AT, FM and any view with no branch, and also when a thread interrupt is
        ' swallowed below.
        Dim iTranResult As String = ""

        Try
            ' An empty list stands in for a missing one so every branch's FindAll returns an empty
            ' list rather than failing on Nothing.
            If Me.revCoreData.m_revl_grp_list Is Nothing Then
                Me.revCoreData.m_revl_grp_list = New List(Of RevCommandGroup)
            End If
            Select Case viewType
                Case LawEditor.FrameWork.Com.LawViewType.BODY
                    Dim axHwpCtrl As LEHwpEdit

                    Dim BODYlistGroup As List(Of RevCommandGroup) = Me.revCoreData.m_body_ctxt_data.m_rev_grp_list

                    If Me.revCoreData.m_revl_grp_list Is Nothing Then
                        Me.revCoreData.m_revl_grp_list = New List(Of RevCommandGroup)
                    End If

                    'BODY중 계획서에서 필요한 명령어만 필터링
                    BODYlistGroup = Me.revCoreData.m_revl_grp_list.FindAll(Function(x) x.DocumentType = CommandDocumentType.BODY_REV)

                    Me.workViewType = LawViewType.BODY

                    axHwpCtrl = New LEHwpEdit
                    Try
                        ' The editor starts from the stored body data, so the BODY commands apply
                        ' on top of the current document, and its output replaces bodyHwpData
                        ' before becoming the result.
                        axHwpCtrl.UtilHwp.SetData(Me.bodyHwpData, False)
                        ITransBODY(axHwpCtrl, BODYlistGroup)
                        Me.bodyHwpData = axHwpCtrl.UtilHwp.GetData(False)

                        iTranResult = Me.bodyHwpData
                    Catch ex As Exception
                        ' The error is logged here and thrown on, while Finally still disposes the
                        ' editor before the outer catch rethrows it.
                        UtilLog.DateLog(ex)
                        Throw ex
                    Finally
                        axHwpCtrl.Dispose()
                    End Try

                Case LawEditor.FrameWork.Com.LawViewType.AD
                    Try

                        Dim ADlistGroup As List(Of RevCommandGroup) = Me.revCoreData.m_revl_grp_list.FindAll(Function(x) x.DocumentType = CommandDocumentType.AD_REV)

                        Me.workViewType = LawViewType.AD
                        ' The AD result is converted with CStr and returned as it is; it is not
                        ' merged into bodyHwpData.
                        iTranResult = CStr(ITransAD(ADlistGroup))

                    Catch ex As Exception
                        UtilLog.DateLog(ex)
                        Throw ex
                    End Try

                ' AT and FM share one branch, so asking for either view runs both conversions, AT
                ' first, and the result stays an empty string.
                Case LawEditor.FrameWork.Com.LawViewType.AT, LawEditor.FrameWork.Com.LawViewType.FM
                    Dim ATFMMenu1ListGroup As List(Of RevCommandGroup) = Me.revCoreData.m_revl_grp_list.FindAll(Function(x) x.DocumentType = CommandDocumentType.AT_REV)

                    Me.workViewType = LawViewType.AT
                    ITransATFM(ATFMMenu1ListGroup)

                    Dim ATFMMenu2ListGroup As List(Of RevCommandGroup) = Nothing

                    ATFMMenu2ListGroup = Me.revCoreData.m_revl_grp_list.FindAll(Function(x) x.DocumentType = CommandDocumentType.FM_REV)

                    Me.workViewType = LawViewType.FM
                    ITransATFM(ATFMMenu2ListGroup)

            End Select
        Catch ex As System.Threading.ThreadInterruptedException

        Catch ex As Threading.ThreadAbortException

        Catch ex As Exception
            Throw ex
        End Try

        ' Holds the edited body data for BODY, the converted AD text for AD, and an empty string
        ' otherwise.
        Return iTranResult
    End Function

End Class
