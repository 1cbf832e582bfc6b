Imports DevExpress.XtraEditors
Imports LawEditor.FrameWork.Com

''' <summary>
''' The document-list dock: one button a part of the draft plan (cover, reasons, amendment text,
''' supplementary provisions, tables ...), in order. A part with articles has a ▼ button that lists
''' them; the cover, head and tail pages have a check box that shows or hides them in the plan.
''' </summary>
Public Class uDockPlanIndexList
    Inherits DevExpress.XtraEditors.XtraUserControl

    Public Class LawDocListClickEventArgs
        Inherits EventArgs
        Public ReadOnly Btn As SimpleButton
        Public ReadOnly Index As Integer
        Public Sub New(ByVal Btn As SimpleButton, ByVal Index As Integer)
            Me.Btn = Btn
            Me.Index = Index
        End Sub
    End Class

    Public Class LawDocListDtlClickEventArgs
        Inherits LawDocListClickEventArgs
        Public Sub New(ByVal Btn As SimpleButton, ByVal Index As Integer)
            MyBase.New(Btn, Index)
        End Sub
    End Class

    Public Class LawDocDtlListClickEventArgs
        Inherits LawDocListClickEventArgs
        Public Sub New(ByVal Btn As SimpleButton, ByVal Index As Integer)
            MyBase.New(Btn, Index)
        End Sub
    End Class

    Public Event OnLawDocListClick(ByVal sender As Object, ByVal args As LawDocListClickEventArgs)
    Public Event OnLawDocListDtlClick(ByVal sender As Object, ByVal args As LawDocListDtlClickEventArgs)
    Public Event OnLawDocDtlListClick(ByVal sender As Object, ByVal args As LawDocDtlListClickEventArgs)
    Public Event OnPageViewChecked(ByVal planListType As planPageListType, ByVal Checked As Boolean)

    Private Const DetailClosed As String = " ▼ "
    Private Const DetailOpen As String = " ▲ "

    ''' <summary>The entries, each a panel named "fl" and its number, whose Tag is the number.</summary>
    Public FlPanel As FlowLayoutPanel
    Public ListCount As Integer

    Public isTitleViewChecked As Boolean
    Public isHeadViewChecked As Boolean
    Public isTailViewChecked As Boolean

    Public Sub New()
        FlPanel = New FlowLayoutPanel()
        FlPanel.Dock = DockStyle.Fill
        FlPanel.FlowDirection = FlowDirection.TopDown
        FlPanel.WrapContents = False
        FlPanel.AutoScroll = True
        Me.Controls.Add(FlPanel)
    End Sub

    ''' <summary>
    ''' Adds an entry. newID is the paragraph the part starts at, sLawTitle its text (the button's
    ''' tooltip). An entry with isPanelLast is a page that can be hidden (cover, head or tail), with a
    ''' check box set to CheckedState. IsExam marks the current choice among alternatives: the
    ''' review state (Boolean) for "심사 전"/"심사 후", or the name of the current plan kind.
    ''' </summary>
    Public Sub DocBtnCreate(ByVal sLawName As String, ByVal newID As Integer, ByVal sLawTitle As String,
                            ByVal isTitle As Boolean, ByVal isPanelLast As Boolean, ByVal CheckedState As Boolean,
                            Optional ByVal IsExam As Object = Nothing)
        Dim index As Integer = ListCount
        Dim wrap As New FlowLayoutPanel()
        wrap.Name = "fl" & index
        wrap.Tag = index
        wrap.AutoSize = True
        wrap.FlowDirection = FlowDirection.LeftToRight
        wrap.WrapContents = True
        wrap.MaximumSize = New Size(Math.Max(FlPanel.ClientSize.Width - 8, 120), 0)

        Dim btn As New SimpleButton()
        btn.Text = sLawName
        btn.ToolTip = If(sLawTitle, "")
        btn.AccessibleDescription = newID.ToString()
        btn.AutoSize = True
        btn.Font = New Font(btn.Font, If(isTitle, FontStyle.Bold, FontStyle.Regular))
        If IsExam IsNot Nothing Then
            Dim current As Boolean
            If TypeOf IsExam Is Boolean Then
                current = (UtilString.removeBlank(sLawName) = "심사후") = CBool(IsExam)
            Else
                current = sLawName.Trim = CStr(IsExam).Trim
            End If
            If current Then btn.ForeColor = Color.Blue
        End If
        AddHandler btn.Click, Sub(s, e) RaiseEvent OnLawDocListClick(Me, New LawDocListClickEventArgs(btn, index))
        wrap.Controls.Add(btn)

        If isPanelLast Then
            Dim chk As New CheckBox()
            chk.Text = ""
            chk.AutoSize = True
            chk.Checked = CheckedState
            Dim pageType As planPageListType = PageTypeOf(sLawName)
            AddHandler chk.CheckedChanged, Sub(s, e) RaiseEvent OnPageViewChecked(pageType, chk.Checked)
            wrap.Controls.Add(chk)
        ElseIf IsExam Is Nothing Then
            Dim dtl As New SimpleButton()
            dtl.Text = DetailClosed
            dtl.AutoSize = True
            AddHandler dtl.Click, Sub(s, e) RaiseEvent OnLawDocListDtlClick(Me, New LawDocListDtlClickEventArgs(dtl, index))
            wrap.Controls.Add(dtl)
        End If

        FlPanel.Controls.Add(wrap)
        ListCount += 1
    End Sub

    Private Shared Function PageTypeOf(ByVal sLawName As String) As planPageListType
        If sLawName.Contains("표지") Then Return planPageListType.HardPageView
        If sLawName.Contains("서명부") Then Return planPageListType.ShowAssTail
        Return planPageListType.ShowAssHead
    End Function

    ''' <summary>
    ''' Opens or closes the article list of an entry: btnList holds the articles' texts, and listList,
    ''' paraList and posList where each starts; a click on one raises OnLawDocDtlListClick.
    ''' </summary>
    Public Sub uLawEditorDocListDtl_Click(ByVal btn As SimpleButton, ByVal index As Integer, ByVal btnList As List(Of String),
                                          ByVal listList As List(Of Integer), ByVal paraList As List(Of Integer), ByVal posList As List(Of Integer))
        Dim wrap As FlowLayoutPanel = CType(btn.Parent, FlowLayoutPanel)
        For i As Integer = wrap.Controls.Count - 1 To 0 Step -1
            If "dtl".Equals(wrap.Controls(i).Tag) Then wrap.Controls(i).Dispose()
        Next
        If btn.Text <> DetailClosed Then
            btn.Text = DetailClosed
            Return
        End If
        btn.Text = DetailOpen
        For k As Integer = 0 To btnList.Count - 1
            Dim item As New SimpleButton()
            item.Tag = "dtl"
            item.Text = btnList(k)
            item.ToolTip = btnList(k)
            item.AccessibleDescription = If(k < paraList.Count, paraList(k).ToString(), "")
            item.AutoSize = True
            item.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
            wrap.Controls.Add(item)
            wrap.SetFlowBreak(If(k = 0, btn, CType(wrap.Controls(wrap.Controls.Count - 2), Control)), True)
            AddHandler item.Click, Sub(s, e) RaiseEvent OnLawDocDtlListClick(Me, New LawDocDtlListClickEventArgs(item, index))
        Next
    End Sub

End Class
