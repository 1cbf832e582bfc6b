' A settings dialog that hosts configuration user controls in a side panel. It shows one of them
' based on the Tag of the focused tree node, and on save writes the edited settings to files. The
' constructor adds the controls hidden and creates a single tree node tagged 2, and Load then
' shows the tab-settings control. A save commits the control's data and then, for whichever kind
' of settings changed, saves and reopens the files that match LawMainDataType. It also sets
' grbReLoad or btnReLoad so the caller can see what changed once the dialog returns OK.
Imports DevExpress.XtraTreeList.Nodes
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.Resource
Imports LawEditor.Biz.Structure.View
Public Class frmConfig
    Inherits DevExpress.XtraEditors.XtraForm

    '설정하는  화면의 경우 1: 문서 extension 관리
    '2: 화면 설정 
    Dim uConFigTab As New uLawConfigTab
    Dim uLawConfigHwpDoc As New uLawConfigHwpDoc
    ''' <summary>
    ''' Chooses which files a save writes: 품질관리 (the default) uses the base button-group, exception
    ''' and tab files, and 현장설명 uses the PG files. Any other value writes no files, but the reload
    ''' flags are still set.
    ''' </summary>
    Property LawMainDataType As LawMainDataWorkType = LawMainDataWorkType.품질관리

    ''' <summary>
    ''' Set only when the button-group settings are saved, and never reset here, so it stays True
    ''' for the rest of the form's life.
    ''' </summary>
    Property grbReLoad As Boolean
    ''' <summary>
    ''' Set when uConFigTab.btnModify is True, which is the case that saves the tab files, not the
    ''' button-group files.
    ''' </summary>
    Property btnReLoad As Boolean
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' The Tag is converted to a string, so the cases compare against "1" and "2". The node
        ' added in New carries 2.
        Dim gbn As String = CStr(treeList.Selection(0).Tag)
        Try
            Select Case gbn
                Case CStr(1)
                    uLawConfigHwpDoc.PaperDataSave()
                    LawViewMainDataFileSave.Save(LawEditorProgramInfo.LawFilePathConfigHwp, LawEditorProgramInfo.LawConfigHwpInfo)
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                Case CStr(2)
                    ' Commits the control's edits before its two modify flags are read below.
                    uConFigTab.TabDataSave()
                    If uConFigTab.bgrbModify Then
                        grbReLoad = True
                        Select Case LawMainDataType
                            Case LawMainDataWorkType.품질관리
                                LawViewMainDataFileSave.Save(LawEditorProgramInfo.LawFilePathConfigBtnGrp, LawEditorProgramInfo.LawConfigBtnGrp)
                                LawViewMainDataFileSave.Save(LawEditorProgramInfo.LawFilePathConfigBtnGrpExcept, LawEditorProgramInfo.LawConfigBtnGrpExcept)
                                ' Each file is saved and then opened again from the same path and
                                ' into the same LawEditorProgramInfo member.
                                LawViewMainDataFileSave.Open(LawEditorProgramInfo.LawFilePathConfigBtnGrp, LawEditorProgramInfo.LawConfigBtnGrp)
                                LawViewMainDataFileSave.Open(LawEditorProgramInfo.LawFilePathConfigBtnGrpExcept, LawEditorProgramInfo.LawConfigBtnGrpExcept)
                            Case LawMainDataWorkType.현장설명
                                LawViewMainDataFileSave.Save(LawEditorProgramInfo.LawFilePathConfigBtnGrpPG, LawEditorProgramInfo.LawConfigBtnGrpPG)
                                LawViewMainDataFileSave.Open(LawEditorProgramInfo.LawFilePathConfigBtnGrpPG, LawEditorProgramInfo.LawConfigBtnGrpPG)

                        End Select

                        Me.DialogResult = Windows.Forms.DialogResult.OK
                    End If

                    If uConFigTab.btnModify Then
                        btnReLoad = True
                        Select Case LawMainDataType
                            Case LawMainDataWorkType.품질관리
                                LawViewMainDataFileSave.Save(LawEditorProgramInfo.LawFilePathConfigTab, LawEditorProgramInfo.LawConfigWorkTab)
                                LawViewMainDataFileSave.Open(LawEditorProgramInfo.LawFilePathConfigTab, LawEditorProgramInfo.LawConfigWorkTab)
                            Case LawMainDataWorkType.현장설명
                                LawViewMainDataFileSave.Save(LawEditorProgramInfo.LawFilePathConfigTabPG, LawEditorProgramInfo.LawConfigWorkTabPG)
                                LawViewMainDataFileSave.Open(LawEditorProgramInfo.LawFilePathConfigTabPG, LawEditorProgramInfo.LawConfigWorkTabPG)

                        End Select

                        Me.DialogResult = Windows.Forms.DialogResult.OK
                    End If

                    ' The dialog returns OK even when nothing changed, so the two flags, not the
                    ' result, tell the caller whether anything was written.
                    If Not uConFigTab.btnModify And Not uConFigTab.bgrbModify Then
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                    End If
            End Select

        Catch thex As Threading.ThreadAbortException
        Catch tix As Threading.ThreadInterruptedException
        Catch ex As Exception

            ' Other errors are logged and shown, and DialogResult stays unset so the form remains
            ' open. Thread abort and interrupt exceptions are swallowed without any message.
            UtilLog.DateLog(ex)
            MessageHelper.openMessageBox(RError.ERR0001, ex)

        Finally

        End Try
    End Sub
    Public Sub New()

        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()

        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.
        treeList.Nodes.Clear()
        ' The only node added. Its Integer Tag 2 is the value that both btnSave_Click and
        ' treeList_FocusedNodeChanged switch on.
        treeList.AppendNode(New Object() {"화면 설정"}, -1, True).Tag = 2
        ' Both controls start hidden and fill the panel, so their visibility decides which one the
        ' user sees.
        uConFigTab.Visible = False
        uConFigTab.Dock = DockStyle.Fill
        pnConfig.Controls.Add(uConFigTab)
        uLawConfigHwpDoc.Visible = False
        uLawConfigHwpDoc.Dock = DockStyle.Fill
        pnConfig.Controls.Add(uLawConfigHwpDoc)

        '퍼센트 오류 수정 
        LawUtilCom.LawFormInit(Me.Controls)
        LawUtilCom.LawFormInit(Me)
    End Sub

    Private Sub treeList_FocusedNodeChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraTreeList.FocusedNodeChangedEventArgs) Handles treeList.FocusedNodeChanged
        Dim gbn As Object
        Try
            gbn = e.Node.Tag
            ' Tag is compared as an Object against Integer cases, so only a numeric tag matches.
            ' Tag 1 hides the tab control.
            Select Case gbn
                Case 1
                    uConFigTab.Visible = False
                Case 2
                    uConFigTab.Visible = True
            End Select

        Catch thex As Threading.ThreadAbortException
        Catch tix As Threading.ThreadInterruptedException
        Catch ex As Exception

            UtilLog.DateLog(ex)
            MessageHelper.openMessageBox(RError.ERR0001, ex)

        Finally

        End Try
    End Sub

    Private Sub frmConfig_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        LawUtilCom.LawFormInit(Me)
        uConFigTab.Visible = True
        Dim ig As System.Drawing.Graphics = Me.CreateGraphics()
        ' At any DPI other than 96, the height changes by the tab control's height minus 300. For
        ' example, a 420-pixel control adds 120 pixels, and a control under 300 pixels shrinks the
        ' form.
        If CLng(ig.DpiX) <> 96 Then
            Me.Size = New System.Drawing.Size(Me.Width, Me.Height + uConFigTab.Height - 300)
        End If
        ' The Graphics from CreateGraphics is disposed by hand once the DPI is read.
        ig.Dispose()
    End Sub

    Private Sub LawBtn2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LawBtn2.Click
        ' Closes without saving. The reload flags keep whatever values earlier saves gave them.
        Me.Close()
    End Sub

End Class
