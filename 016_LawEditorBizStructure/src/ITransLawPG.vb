' Rebuilds the body document of a PG workspace from its revision command groups in a single pass.
' InverseTransformation loads the stored body HWP data into a new editor control and splits the
' command groups by document type. It then runs the ITransBase conversions for BODY, AD, AT and FM
' in that order, setting workViewType before each one. Only the BODY step is given the editor, and
' the data read back from the editor replaces bodyHwpData and is returned.
Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl

Public Class ITransLawPG
    Inherits ITransBase
    Implements ITransUtil

    Sub New(ByVal sRevData As String, ByVal revCoreData As RevCoreData, ByVal EFDate As String)
        MyBase.New(sRevData, revCoreData, EFDate)
    End Sub

    ''' <summary>
    ''' Json 데이터를 한글파일로 Parsing
    ''' </summary>
    Public Function InverseTransformation(ByVal viewType As FrameWork.Com.LawViewType) As String Implements ITransUtil.InverseTransformation

        ' Each call gets its own editor control, and the Finally block disposes it whether
        ' conversion succeeds or fails.
        Dim axHwpCtrl As New LEHwpEdit

        Try

            axHwpCtrl.UtilHwp.SetData(Me.bodyHwpData, False)

            Dim BODYlistGroup As List(Of RevCommandGroup) = Nothing

            Dim ADlistGroup As List(Of RevCommandGroup) = Nothing
            Dim ATFMMenu1ListGroup As List(Of RevCommandGroup) = Nothing
            Dim ATFMMenu2ListGroup As List(Of RevCommandGroup) = Nothing

            ' A missing list is replaced with an empty one so the four FindAll calls below return
            ' empty lists instead of failing on Nothing.
            If Me.revCoreData.m_revl_grp_list Is Nothing Then
                Me.revCoreData.m_revl_grp_list = New List(Of RevCommandGroup)
            End If

            BODYlistGroup = Me.revCoreData.m_revl_grp_list.FindAll(Function(x) x.DocumentType = CommandDocumentType.BODY_REV)

            ADlistGroup = Me.revCoreData.m_revl_grp_list.FindAll(Function(x) x.DocumentType = CommandDocumentType.AD_REV)
            ATFMMenu1ListGroup = Me.revCoreData.m_revl_grp_list.FindAll(Function(x) x.DocumentType = CommandDocumentType.AT_REV)
            ATFMMenu2ListGroup = Me.revCoreData.m_revl_grp_list.FindAll(Function(x) x.DocumentType = CommandDocumentType.FM_REV)

            '제·개정문 변환:BODY
            Me.workViewType = LawEditor.FrameWork.Com.LawViewType.BODY
            ' Only BODY works through the editor, so its edits are what the read-back below
            ' captures.
            ITransBODY(axHwpCtrl, BODYlistGroup)

            '제·개정문 변환:AD
            Me.workViewType = LawEditor.FrameWork.Com.LawViewType.AD
            ITransAD(ADlistGroup)

            '제·개정문 변환:ATFM1
            Me.workViewType = LawEditor.FrameWork.Com.LawViewType.AT
            ITransATFM(ATFMMenu1ListGroup)

            '제·개정문 변환:ATFM2
            Me.workViewType = LawEditor.FrameWork.Com.LawViewType.FM
            ITransATFM(ATFMMenu2ListGroup)

            ' Read back only after all four steps have run, so a failure in any of them leaves
            ' bodyHwpData without this update.
            Me.bodyHwpData = axHwpCtrl.UtilHwp.GetData(False)
        Catch ex As System.Threading.ThreadInterruptedException

        Catch ex As Threading.ThreadAbortException

        Catch ex As Exception
            Throw ex
        Finally
            axHwpCtrl.Dispose()
        End Try

        ' If a ThreadInterruptedException stops the work, it is swallowed, the read-back is
        ' skipped, and bodyHwpData is returned as it stood.
        Return Me.bodyHwpData
    End Function

End Class
