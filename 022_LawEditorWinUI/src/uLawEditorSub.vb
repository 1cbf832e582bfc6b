Imports LawEditor.FrameWork.HwpControl

''' <summary>
''' One editor pane of the workspace: the HWP editor of one kind of work, the previous/next buttons
''' that step through attached tables and forms, and a left panel that check panels open in.
''' </summary>
Public Class uLawEditorSub
    Inherits DevExpress.XtraEditors.XtraUserControl

    Public ReadOnly LeHwpEditMain As LEHwpEdit
    Public ReadOnly pnLeft As DevExpress.XtraEditors.PanelControl
    Public ReadOnly btnPrev As DevExpress.XtraEditors.SimpleButton
    Public ReadOnly btnNext As DevExpress.XtraEditors.SimpleButton

    Public Sub New()
        LeHwpEditMain = New LEHwpEdit()
        LeHwpEditMain.Dock = DockStyle.Fill

        pnLeft = New DevExpress.XtraEditors.PanelControl()
        pnLeft.Dock = DockStyle.Left
        pnLeft.Width = 0

        btnPrev = New DevExpress.XtraEditors.SimpleButton()
        btnPrev.Dock = DockStyle.Left
        btnPrev.AutoSize = True
        btnPrev.Visible = False
        btnNext = New DevExpress.XtraEditors.SimpleButton()
        btnNext.Dock = DockStyle.Right
        btnNext.AutoSize = True
        btnNext.Visible = False

        Dim pnMove As New Panel()
        pnMove.Dock = DockStyle.Top
        pnMove.Height = 24
        pnMove.Controls.Add(btnPrev)
        pnMove.Controls.Add(btnNext)

        Me.Controls.Add(LeHwpEditMain)
        Me.Controls.Add(pnLeft)
        Me.Controls.Add(pnMove)
    End Sub

    ''' <summary>
    ''' The left panel is as wide as the panel it shows lays itself out (its AutoScrollMinSize), but no wider than three
    ''' quarters of the pane, so that the editor beside it keeps a width to work in: it scrolls to the rest.
    ''' </summary>
    Public Sub FitLeftPanel()
        pnLeft.MinimumSize = If(pnLeft.AutoScrollMinSize.IsEmpty, Size.Empty, New Size(Math.Min(pnLeft.AutoScrollMinSize.Width + pnLeft.Width - pnLeft.ClientSize.Width, CInt(Width * 3 / 4)), 0))
    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        FitLeftPanel()
        MyBase.OnResize(e)
    End Sub

End Class
