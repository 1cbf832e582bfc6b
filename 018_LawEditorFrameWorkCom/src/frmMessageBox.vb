''' <summary>
''' Modal message dialog whose icon, visible buttons, button captions, caption and resize behaviour
''' are chosen by ChangeDlgType, which must run before the form loads. ChangeDlgType fills
''' _listButtons with the visible buttons in display order, and on Load the form is sized from the
''' message label before RelayoutButtons centres those buttons in a row. The details button toggles
''' between a compact height and one that adds the exception text box, and each button click sets
''' the DialogResult that ShowDialog returns.
''' </summary>
Friend Class frmMessageBox

#Region "Attr"
    ''' <summary>
    ''' True while the exception text box is expanded; btnDetail_Click flips it only after resizing.
    ''' </summary>
    Private m_bDetailShow As Boolean = False
    ''' <summary>
    ''' Window chrome height, the caption plus four frame-border heights, added on top of the
    ''' heights returned by GetMinHeigth and GetMaxHeight.
    ''' </summary>
    Private titleHeight As Integer = SystemInformation.CaptionHeight + SystemInformation.FrameBorderSize.Height * 4
    ''' <summary>
    ''' Visible buttons in left-to-right order; only addButtonList adds to it and only ChangeDlgType
    ''' clears it.
    ''' </summary>
    Private _listButtons As New List(Of LawBtn)
    ''' <summary>
    ''' Height added when details are expanded; starts at 200 and is replaced by the text box's
    ''' actual height each time the details are collapsed.
    ''' </summary>
    Private nCurrentTextBoxHeight As Integer = 200 'MultiLine Text 높이
#End Region

#Region "Proc"
    Public Sub New()
        InitializeComponent()
        ' Docked to fill, so in the sizable error dialog the text box follows the form's size,
        ' which is why its height is re-read on collapse.
        txtDetail.Dock = DockStyle.Fill
    End Sub

    Public Sub New(ByVal message As String)
        Me.New()
        lblMsg.Text = message
    End Sub

    Public Sub New(ByVal message As String, ByVal ex As Exception)
        Me.New()
        lblMsg.Text = message
        ' Builds a fixed-layout report of the exception's message, application domain name,
        ' source, help link and stack trace for the details box.
        Dim oSb As New System.Text.StringBuilder(4000)
        oSb.AppendLine("***************ExceptionLogWrite****************")
        oSb.AppendLine("***************ExceptionLogWrite****************")
        oSb.Append("[Message] : ").AppendLine(ex.Message)

        oSb.AppendLine("****************Exception **************")
        oSb.AppendLine("****************Exception **************")
        oSb.Append("[AppDomain] : ").AppendLine(AppDomain.CurrentDomain.FriendlyName)
        oSb.Append("[Source] : ").AppendLine(ex.Source)
        oSb.Append("[HelpLink] : ").AppendLine(ex.HelpLink)
        oSb.Append("[StackTrace] : ").AppendLine(ex.StackTrace)
        txtDetail.Text = oSb.ToString()

    End Sub

    ''' <summary>
    ''' Shared rather than per instance, so the click handlers see the type passed to the most
    ''' recent ChangeDlgType call on any frmMessageBox.
    ''' </summary>
    Private Shared dialogType As MessageHelper.DialogType

    ''' <summary>
    ''' 초기화
    ''' </summary>
    Public Sub ChangeDlgType(ByVal dialogType As MessageHelper.DialogType)
        _listButtons.Clear()
        frmMessageBox.dialogType = dialogType

        Select Case dialogType
            Case MessageHelper.DialogType.Warning
                txtDetail.Visible = False
                addButtonList(btnConfirm, True)
                addButtonList(btnCancel, True)
                addButtonList(btnDetail, False)
                picIcon.Image = Me.ImageList.Images(1)
                Me.Text = "경고"
                Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
                Me.MaximizeBox = False
            Case MessageHelper.DialogType.information
                txtDetail.Visible = False
                addButtonList(btnConfirm, True)
                addButtonList(btnCancel, False)
                addButtonList(btnDetail, False)
                picIcon.Image = Me.ImageList.Images(2)
                Me.Text = "확인"
                Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
                Me.MaximizeBox = False
            Case MessageHelper.DialogType.Question
                txtDetail.Visible = False
                addButtonList(btnConfirm, True)
                btnConfirm.Text = "예"
                addButtonList(btnCancel, True)
                btnCancel.Text = "아니오"
                addButtonList(btnDetail, False)
                picIcon.Image = Me.ImageList.Images(0)
                Me.Text = "질문"
                Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
                Me.MaximizeBox = False
            Case MessageHelper.DialogType.Question2
                txtDetail.Visible = False
                addButtonList(btnConfirm, True)
                btnConfirm.Text = "예"
                addButtonList(btnCancel, True)
                btnCancel.Text = "아니오"
                addButtonList(btnDetail, False)
                addButtonList(btnClose, True)
                btnClose.Text = "취소"
                picIcon.Image = Me.ImageList.Images(0)
                Me.Text = "질문"
                Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
                Me.MaximizeBox = False
            Case MessageHelper.DialogType.Err
                ' Added first so it sits leftmost, and only when exception text exists; an error
                ' shown without an exception gets just the confirm button.
                addButtonList(btnDetail, (txtDetail.Text.Length > 0))
                ' GetMinHeigth hides the box again when the form loads, so it appears only through
                ' the details button.
                txtDetail.Visible = True
                addButtonList(btnConfirm, True)
                addButtonList(btnCancel, False)
                picIcon.Image = Me.ImageList.Images(1)
                Me.Text = "오류"
                Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
                Me.MaximizeBox = True

        End Select


    End Sub

    ''' <summary>
    ''' 버튼을 숨겨야 할경우 콜렉션에 담지 않으면
    ''' 아래 RelayoutButtons에서 콜력션에 들어 있는 개수만큼 웨이징을 할 수 있다.
    ''' </summary>
    Private Sub addButtonList(ByVal btn As LawBtn, ByVal bVisible As Boolean)
        ' Hidden buttons are kept out of the list, so RelayoutButtons reserves no slot for them.
        btn.Visible = bVisible
        If bVisible Then
            _listButtons.Add(btn)
        End If
    End Sub

    ''' <summary>
    ''' 버튼 재정렬
    ''' </summary>
    Private Sub RelayoutButtons()
        Dim nBtnCount As Integer = _listButtons.Count
        Dim nLeft As Integer = 0
        ' Each button gets a fixed 65-pixel slot; e.g. two buttons with a 400-wide panTop give a
        ' 130-wide panel at left 200 - 65 = 135, with buttons at 0 and 65.
        hPanelButtons.Width = nBtnCount * 65

        nLeft = panTop.ClientSize.Width / 2 - hPanelButtons.Width / 2
        hPanelButtons.Left = nLeft

        Dim nFlagIndex As Integer = 0
        For Each btn As LawBtn In _listButtons
            btn.Left = nFlagIndex * 65
            btn.Width = 65
            nFlagIndex += 1
        Next
    End Sub

#End Region

#Region "Event"
    Private Sub frmMessageBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The form starts collapsed, because GetMinHeigth hides the detail box even for the error
        ' type.
        Me.Height = GetMinHeigth() + titleHeight

        Me.Width = GetMinimumWidth()
        RelayoutButtons()
    End Sub

    Private Function GetMinimumWidth() As Integer
        ' A label narrower than 400 still adds 25 to the current width (400 - 375), while a
        ' 500-wide label adds 125.
        Return Me.Width + IIf(lblMsg.Width < 400, 400, lblMsg.Width) - 375
    End Function


    Private Sub btnConfirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfirm.Click
        ' Question types report Yes and No; every other type reports OK and Cancel.
        If dialogType = MessageHelper.DialogType.Question Or dialogType = MessageHelper.DialogType.Question2 Then
            Me.DialogResult = Windows.Forms.DialogResult.Yes
        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        If dialogType = MessageHelper.DialogType.Question Or dialogType = MessageHelper.DialogType.Question2 Then
            Me.DialogResult = Windows.Forms.DialogResult.No
        Else
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
        Me.Close()
    End Sub

    Private Sub btnDetail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDetail.Click
        If Not m_bDetailShow Then
            ' Expanding adds the remembered box height to the current height; the flag flips
            ' afterwards so that, when collapsing, GetMinHeigth still sees True and saves the
            ' box's current height first.
            Me.Height = GetMaxHeight() + titleHeight
        Else
            Me.Height = GetMinHeigth() + titleHeight
        End If
        m_bDetailShow = Not m_bDetailShow
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Always Cancel, which stays distinct from the No that btnCancel returns in question
        ' dialogs.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Function GetMinHeigth() As Integer
        If m_bDetailShow Then nCurrentTextBoxHeight = txtDetail.Height
        txtDetail.Visible = False
        ' A label lower than 80 is raised to 80, then 30 and the button panel height are added,
        ' e.g. a 50-high label and a 40-high panel give 150; Height is set here as well as
        ' returned.
        Me.Height = IIf(lblMsg.Size.Height < 80, 80, lblMsg.Size.Height) + 30 + hPanelButtons.Size.Height
        Return Me.Height
    End Function

    Private Function GetMaxHeight() As Integer
        txtDetail.Visible = True
        Return Me.Height + nCurrentTextBoxHeight
    End Function
#End Region


End Class
