' Dialog that asks for the target number, and sub-number, of a law part being moved or swapped.
' Setting LawPartType lays out the guide labels and text boxes from the current position and the
' process name. OK parses the entered target and rejects one equal to the current position before
' closing with DialogResult.OK. The caller reads the text boxes and the number properties
' afterwards.
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure

Public Class frmRevisionMove

    Private _LawPartType As LawPartType

    ''' <summary>
    ''' The setter calls SetLayOut with nCurJo, nCurSubJo and ProcessNm, so those must be assigned
    ''' before this property. ProcessNm is read outside the Try block.
    ''' </summary>
    Property LawPartType As LawPartType
        Get
            Return _LawPartType
        End Get
        Set(ByVal value As LawPartType)
            _LawPartType = value
            SetLayOut(_LawPartType, nCurJo, nCurSubJo, ProcessNm)
        End Set
    End Property

    Property nCurJo As Integer
    Property nCurSubJo As Integer
    Property ProcessNm As String
    ''' <summary>
    ''' Only used in the rejection message built by btnOk_Click.
    ''' </summary>
    Property IdxTypeNm As String
    Property Josa As String

    Public Sub New()

        ' 디자이너에서 이 호출이 필요합니다.
        InitializeComponent()

        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.
        '초기 폼 설정
        LawUtilCom.LawFormInit(Controls)
    End Sub

    ''' <summary>
    ''' Builds the guide sentence around the two text boxes and shifts the controls right. Offsets
    ''' are added to the current Left values, so each assignment of LawPartType moves them further.
    ''' </summary>
    Private Sub SetLayOut(ByVal LawPartType As LawPartType, ByVal nCurJo As Integer, ByVal nCurSubJo As Integer, ByVal ProcessNm As String)
        Me.Text = ProcessNm.Replace(" ", "")
        Try
            Dim tmpIdxTypeNm As String = IndexParser.ITEM_TYPE_NAME(LawPartType)
            Dim tmpIdxDesc As String = IndexParser.getIndexDesc(LawPartType, nCurJo, nCurSubJo)
            Dim tmpIdxPre As String = ""
            ' Relies on enum order: parts up to 전 get the "제" prefix before the number box.
            If LawPartType <= LawPartType.전 Then tmpIdxPre = "제"
            lbl_guideIndexPre.Text = tmpIdxPre
            ' Makes room for the current-index text in front of the boxes, for example a
            ' four-character description gives 4 * 7 + 32 = 60 pixels. The lines below override it
            ' for 목, 세목, 절 and 관.
            Dim controlMove As Integer = tmpIdxDesc.Length * 7 + 32
            Dim controlMove2 As Integer = 0
            If LawPartType = LawPartType.목 Or LawPartType = LawPartType.세목 Then
                controlMove2 = 10
                controlMove = 25
            ElseIf LawPartType = LawPartType.절 Or LawPartType = LawPartType.관 Then
                controlMove2 = 20
                controlMove = 30
            End If

            ' Applied in every process, while controlMove is applied only in the non-이동표시 branch
            ' below.
            txt_idxToSn.Left = txt_idxToSn.Left + controlMove2
            lbl_guideTail.Left = lbl_guideTail.Left + controlMove2

            ' Here the current-index description goes after the boxes, so the boxes stay at their
            ' designer position.
            If ProcessNm = "이동표시" Then
                lbl_guidePre.Text = "종전의 "
                lbl_guideMid.Text = tmpIdxTypeNm & "의 "
                ' Each label ends with a particle chosen by UtilString.getPostPosition for the
                ' preceding word.
                lbl_guideTail.Text = UtilString.getPostPosition(tmpIdxTypeNm, 0, False) & " " & tmpIdxDesc & UtilString.getPostPosition(tmpIdxDesc, 4, False) & " 이동합니다."

            Else
                lbl_guideIndexPre.Left = lbl_guideIndexPre.Left + controlMove
                txt_idxToNo.Left = txt_idxToNo.Left + controlMove
                lbl_guideMid.Left = lbl_guideMid.Left + controlMove
                txt_idxToSn.Left = txt_idxToSn.Left + controlMove
                lbl_guideTail.Left = lbl_guideTail.Left + controlMove

                If ProcessNm = "맞교환" Then
                    lbl_guidePre.Text = "종전의 " & tmpIdxDesc & UtilString.getPostPosition(tmpIdxDesc, 3, False) & " "
                    lbl_guideMid.Text = tmpIdxTypeNm & "의 "
                    lbl_guideTail.Text = UtilString.getPostPosition(tmpIdxTypeNm, 0, False) & " 교환합니다."

                Else
                    lbl_guidePre.Text = "종전의 " & tmpIdxDesc & UtilString.getPostPosition(tmpIdxDesc, 0, False) & " "
                    lbl_guideMid.Text = tmpIdxTypeNm & "의 "
                    lbl_guideTail.Text = UtilString.getPostPosition(tmpIdxTypeNm, 4, False) & " 이동합니다."
                End If
            End If
        Catch ex As Exception
            Call UtilLog.DateLog(ex)
        End Try

    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim nNo As Integer = 0
        Dim nSn As Integer = 0
        Dim sJosa As String

        ' These part types take a non-numeric number converted by LawUtil.convertMockNo, and their
        ' sub-number stays 0.
        If _LawPartType = LawPartType.목 Or _LawPartType = LawPartType.세목 Or _LawPartType = LawPartType.관 Then
            nNo = LawUtil.convertMockNo(txt_idxToNo.Text.Trim)

        Else
            ' A failed parse leaves the value 0.
            Int32.TryParse(txt_idxToNo.Text.Trim, nNo)
            Int32.TryParse(txt_idxToSn.Text.Trim, nSn)
        End If


        ' For example, with current 5 and sub 0, entering 5 and an empty sub box matches and is
        ' rejected.
        If nNo = nCurJo And nSn = nCurSubJo Then
            ' A 장 target of 1 with sub 0 is accepted even when it equals the current position.
            If _LawPartType = LawPartType.장 And nNo = 1 And nSn = 0 Then
                Me.DialogResult = DialogResult.OK
                Me.Close()

            Else
                sJosa = "같은 " & IdxTypeNm & Me.Text & "을 할 수 없습니다."
                LawEditor.FrameWork.Com.MessageHelper.openMessageBox(sJosa)
            End If
        Else
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Enter in either box acts like OK.
    ''' </summary>
    Private Sub txtTo_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_idxToNo.KeyUp
        If e.KeyCode = Keys.Enter Then Call btnOk_Click(sender, e)
    End Sub

    Private Sub txtToTree_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_idxToSn.KeyUp
        If e.KeyCode = Keys.Enter Then Call btnOk_Click(sender, e)
    End Sub

End Class
