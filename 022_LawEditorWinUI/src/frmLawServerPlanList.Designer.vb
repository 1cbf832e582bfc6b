<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLawServerPlanList
    Inherits System.Windows.Forms.Form

    'Form은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    '참고: 다음 프로시저는 Windows Form 디자이너에 필요합니다.
    '수정하려면 Windows Form 디자이너를 사용하십시오.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLawServerPlanList))
        Me.gd_lawServerList = New DevExpress.XtraGrid.GridControl()
        Me.GridView2 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.RR_FR_CD_NM = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ASND_OFI_CD_NM = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.MGR_USR_NM = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.LB_PRC_STS_CD_NM = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.MGT_DT = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.chk = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemCheckEdit3 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.LSI_SEQ = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.LSI_ID = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemCheckEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.RepositoryItemPopupContainerEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemPopupContainerEdit()
        Me.RepositoryItemHyperLinkEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit()
        Me.RepositoryItemButtonEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.RepositoryItemRadioGroup1 = New DevExpress.XtraEditors.Repository.RepositoryItemRadioGroup()
        Me.RepositoryItemHyperLinkEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit()
        Me.RepositoryItemCheckEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.RepositoryItemCheckEdit4 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.RepositoryItemRadioGroup2 = New DevExpress.XtraEditors.Repository.RepositoryItemRadioGroup()
        Me.lb_msg = New System.Windows.Forms.Label()
        Me.btn_lawModify = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.btn_cancel = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.btn_lawCreate = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.btn_lawModifySave = New System.Windows.Forms.Button()
        CType(Me.gd_lawServerList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemPopupContainerEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemHyperLinkEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemButtonEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemRadioGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemHyperLinkEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemRadioGroup2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gd_lawServerList
        '
        Me.gd_lawServerList.EmbeddedNavigator.Appearance.Options.UseFont = True
        Me.gd_lawServerList.EmbeddedNavigator.Margin = New System.Windows.Forms.Padding(2)
        Me.gd_lawServerList.Location = New System.Drawing.Point(0, 66)
        Me.gd_lawServerList.LookAndFeel.UseDefaultLookAndFeel = False
        Me.gd_lawServerList.MainView = Me.GridView2
        Me.gd_lawServerList.Name = "gd_lawServerList"
        Me.gd_lawServerList.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemCheckEdit1, Me.RepositoryItemPopupContainerEdit1, Me.RepositoryItemHyperLinkEdit1, Me.RepositoryItemButtonEdit1, Me.RepositoryItemRadioGroup1, Me.RepositoryItemHyperLinkEdit2, Me.RepositoryItemCheckEdit2, Me.RepositoryItemCheckEdit3, Me.RepositoryItemCheckEdit4, Me.RepositoryItemRadioGroup2})
        Me.gd_lawServerList.Size = New System.Drawing.Size(541, 112)
        Me.gd_lawServerList.TabIndex = 46
        Me.gd_lawServerList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView2})
        '
        'GridView2
        '
        Me.GridView2.Appearance.HeaderPanel.BackColor = System.Drawing.Color.LightSkyBlue
        Me.GridView2.Appearance.HeaderPanel.Options.UseBackColor = True
        Me.GridView2.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.RR_FR_CD_NM, Me.ASND_OFI_CD_NM, Me.MGR_USR_NM, Me.LB_PRC_STS_CD_NM, Me.MGT_DT, Me.chk, Me.LSI_SEQ, Me.LSI_ID})
        Me.GridView2.GridControl = Me.gd_lawServerList
        Me.GridView2.Name = "GridView2"
        Me.GridView2.OptionsView.ShowGroupPanel = False
        '
        'RR_FR_CD_NM
        '
        Me.RR_FR_CD_NM.AppearanceCell.Options.UseTextOptions = True
        Me.RR_FR_CD_NM.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.RR_FR_CD_NM.AppearanceHeader.Options.UseTextOptions = True
        Me.RR_FR_CD_NM.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.RR_FR_CD_NM.Caption = "제개정구분"
        Me.RR_FR_CD_NM.FieldName = "RR_FR_CD_NM"
        Me.RR_FR_CD_NM.MaxWidth = 75
        Me.RR_FR_CD_NM.MinWidth = 75
        Me.RR_FR_CD_NM.Name = "RR_FR_CD_NM"
        Me.RR_FR_CD_NM.OptionsColumn.AllowEdit = False
        Me.RR_FR_CD_NM.OptionsColumn.ReadOnly = True
        Me.RR_FR_CD_NM.Visible = True
        Me.RR_FR_CD_NM.VisibleIndex = 1
        '
        'ASND_OFI_CD_NM
        '
        Me.ASND_OFI_CD_NM.AppearanceCell.Options.UseTextOptions = True
        Me.ASND_OFI_CD_NM.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.ASND_OFI_CD_NM.AppearanceHeader.Options.UseTextOptions = True
        Me.ASND_OFI_CD_NM.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.ASND_OFI_CD_NM.Caption = "입안부처"
        Me.ASND_OFI_CD_NM.FieldName = "ASND_OFI_CD_NM"
        Me.ASND_OFI_CD_NM.MaxWidth = 123
        Me.ASND_OFI_CD_NM.MinWidth = 123
        Me.ASND_OFI_CD_NM.Name = "ASND_OFI_CD_NM"
        Me.ASND_OFI_CD_NM.OptionsColumn.AllowEdit = False
        Me.ASND_OFI_CD_NM.OptionsColumn.ReadOnly = True
        Me.ASND_OFI_CD_NM.Visible = True
        Me.ASND_OFI_CD_NM.VisibleIndex = 2
        Me.ASND_OFI_CD_NM.Width = 123
        '
        'MGR_USR_NM
        '
        Me.MGR_USR_NM.AppearanceCell.Options.UseTextOptions = True
        Me.MGR_USR_NM.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.MGR_USR_NM.AppearanceHeader.Options.UseTextOptions = True
        Me.MGR_USR_NM.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.MGR_USR_NM.Caption = "입안자"
        Me.MGR_USR_NM.FieldName = "MGR_USR_NM"
        Me.MGR_USR_NM.MaxWidth = 80
        Me.MGR_USR_NM.MinWidth = 80
        Me.MGR_USR_NM.Name = "MGR_USR_NM"
        Me.MGR_USR_NM.OptionsColumn.AllowEdit = False
        Me.MGR_USR_NM.OptionsColumn.ReadOnly = True
        Me.MGR_USR_NM.Visible = True
        Me.MGR_USR_NM.VisibleIndex = 3
        Me.MGR_USR_NM.Width = 80
        '
        'LB_PRC_STS_CD_NM
        '
        Me.LB_PRC_STS_CD_NM.AppearanceCell.Options.UseTextOptions = True
        Me.LB_PRC_STS_CD_NM.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LB_PRC_STS_CD_NM.AppearanceHeader.Options.UseTextOptions = True
        Me.LB_PRC_STS_CD_NM.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LB_PRC_STS_CD_NM.Caption = "상태"
        Me.LB_PRC_STS_CD_NM.FieldName = "LB_PRC_STS_CD_NM"
        Me.LB_PRC_STS_CD_NM.MaxWidth = 100
        Me.LB_PRC_STS_CD_NM.MinWidth = 100
        Me.LB_PRC_STS_CD_NM.Name = "LB_PRC_STS_CD_NM"
        Me.LB_PRC_STS_CD_NM.OptionsColumn.AllowEdit = False
        Me.LB_PRC_STS_CD_NM.OptionsColumn.ReadOnly = True
        Me.LB_PRC_STS_CD_NM.Visible = True
        Me.LB_PRC_STS_CD_NM.VisibleIndex = 4
        Me.LB_PRC_STS_CD_NM.Width = 100
        '
        'MGT_DT
        '
        Me.MGT_DT.AppearanceCell.Options.UseTextOptions = True
        Me.MGT_DT.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.MGT_DT.AppearanceHeader.Options.UseTextOptions = True
        Me.MGT_DT.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.MGT_DT.Caption = "최종수정일시"
        Me.MGT_DT.FieldName = "MGT_DT"
        Me.MGT_DT.MaxWidth = 120
        Me.MGT_DT.MinWidth = 120
        Me.MGT_DT.Name = "MGT_DT"
        Me.MGT_DT.OptionsColumn.AllowEdit = False
        Me.MGT_DT.OptionsColumn.ReadOnly = True
        Me.MGT_DT.Visible = True
        Me.MGT_DT.VisibleIndex = 5
        Me.MGT_DT.Width = 120
        '
        'chk
        '
        Me.chk.AppearanceCell.Options.UseTextOptions = True
        Me.chk.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.chk.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.chk.Caption = " "
        Me.chk.ColumnEdit = Me.RepositoryItemCheckEdit3
        Me.chk.FieldName = "chk"
        Me.chk.MaxWidth = 25
        Me.chk.MinWidth = 25
        Me.chk.Name = "chk"
        Me.chk.OptionsColumn.AllowEdit = False
        Me.chk.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.False
        Me.chk.OptionsColumn.FixedWidth = True
        Me.chk.Tag = False
        Me.chk.Visible = True
        Me.chk.VisibleIndex = 0
        Me.chk.Width = 25
        '
        'RepositoryItemCheckEdit3
        '
        Me.RepositoryItemCheckEdit3.AutoHeight = False
        Me.RepositoryItemCheckEdit3.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Style3D
        Me.RepositoryItemCheckEdit3.LookAndFeel.SkinName = "DevExpress Dark Style"
        Me.RepositoryItemCheckEdit3.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
        Me.RepositoryItemCheckEdit3.LookAndFeel.UseDefaultLookAndFeel = False
        Me.RepositoryItemCheckEdit3.Name = "RepositoryItemCheckEdit3"
        '
        'LSI_SEQ
        '
        Me.LSI_SEQ.FieldName = "LSI_SEQ"
        Me.LSI_SEQ.Name = "LSI_SEQ"
        '
        'LSI_ID
        '
        Me.LSI_ID.Caption = "LSI_ID"
        Me.LSI_ID.FieldName = "LSI_ID"
        Me.LSI_ID.Name = "LSI_ID"
        '
        'RepositoryItemCheckEdit1
        '
        Me.RepositoryItemCheckEdit1.AutoHeight = False
        Me.RepositoryItemCheckEdit1.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Style3D
        Me.RepositoryItemCheckEdit1.LookAndFeel.UseDefaultLookAndFeel = False
        Me.RepositoryItemCheckEdit1.Name = "RepositoryItemCheckEdit1"
        Me.RepositoryItemCheckEdit1.NullStyle = DevExpress.XtraEditors.Controls.StyleIndeterminate.Unchecked
        '
        'RepositoryItemPopupContainerEdit1
        '
        Me.RepositoryItemPopupContainerEdit1.AutoHeight = False
        Me.RepositoryItemPopupContainerEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemPopupContainerEdit1.Name = "RepositoryItemPopupContainerEdit1"
        '
        'RepositoryItemHyperLinkEdit1
        '
        Me.RepositoryItemHyperLinkEdit1.AutoHeight = False
        Me.RepositoryItemHyperLinkEdit1.Caption = "보기"
        Me.RepositoryItemHyperLinkEdit1.Name = "RepositoryItemHyperLinkEdit1"
        Me.RepositoryItemHyperLinkEdit1.NullText = "보기"
        Me.RepositoryItemHyperLinkEdit1.SingleClick = True
        '
        'RepositoryItemButtonEdit1
        '
        Me.RepositoryItemButtonEdit1.AutoHeight = False
        Me.RepositoryItemButtonEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.RepositoryItemButtonEdit1.Name = "RepositoryItemButtonEdit1"
        Me.RepositoryItemButtonEdit1.NullText = "삭제"
        '
        'RepositoryItemRadioGroup1
        '
        Me.RepositoryItemRadioGroup1.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(True, "")})
        Me.RepositoryItemRadioGroup1.LookAndFeel.UseDefaultLookAndFeel = False
        Me.RepositoryItemRadioGroup1.Name = "RepositoryItemRadioGroup1"
        '
        'RepositoryItemHyperLinkEdit2
        '
        Me.RepositoryItemHyperLinkEdit2.AutoHeight = False
        Me.RepositoryItemHyperLinkEdit2.Caption = "삭제"
        Me.RepositoryItemHyperLinkEdit2.Name = "RepositoryItemHyperLinkEdit2"
        Me.RepositoryItemHyperLinkEdit2.NullText = "삭제"
        Me.RepositoryItemHyperLinkEdit2.SingleClick = True
        '
        'RepositoryItemCheckEdit2
        '
        Me.RepositoryItemCheckEdit2.AutoHeight = False
        Me.RepositoryItemCheckEdit2.EditFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.RepositoryItemCheckEdit2.Name = "RepositoryItemCheckEdit2"
        '
        'RepositoryItemCheckEdit4
        '
        Me.RepositoryItemCheckEdit4.AutoHeight = False
        Me.RepositoryItemCheckEdit4.Name = "RepositoryItemCheckEdit4"
        '
        'RepositoryItemRadioGroup2
        '
        Me.RepositoryItemRadioGroup2.Name = "RepositoryItemRadioGroup2"
        '
        'lb_msg
        '
        Me.lb_msg.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.lb_msg.Location = New System.Drawing.Point(22, 16)
        Me.lb_msg.Name = "lb_msg"
        Me.lb_msg.Size = New System.Drawing.Size(499, 35)
        Me.lb_msg.TabIndex = 47
        Me.lb_msg.Text = "Label1"
        '
        'btn_lawModify
        '
        Me.btn_lawModify.BackgroundImage = CType(resources.GetObject("btn_lawModify.BackgroundImage"), System.Drawing.Image)
        Me.btn_lawModify.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_lawModify.FlatAppearance.BorderSize = 0
        Me.btn_lawModify.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_lawModify.Location = New System.Drawing.Point(376, 184)
        Me.btn_lawModify.Name = "btn_lawModify"
        Me.btn_lawModify.Size = New System.Drawing.Size(77, 24)
        Me.btn_lawModify.TabIndex = 48
        Me.btn_lawModify.Text = "법령안수정"
        Me.btn_lawModify.UseVisualStyleBackColor = False
        Me.btn_lawModify.Visible = False
        '
        'btn_cancel
        '
        Me.btn_cancel.BackgroundImage = CType(resources.GetObject("btn_cancel.BackgroundImage"), System.Drawing.Image)
        Me.btn_cancel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_cancel.FlatAppearance.BorderSize = 0
        Me.btn_cancel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_cancel.Location = New System.Drawing.Point(460, 184)
        Me.btn_cancel.Name = "btn_cancel"
        Me.btn_cancel.Size = New System.Drawing.Size(77, 24)
        Me.btn_cancel.TabIndex = 49
        Me.btn_cancel.Text = "취소"
        Me.btn_cancel.UseVisualStyleBackColor = False
        '
        'btn_lawCreate
        '
        Me.btn_lawCreate.BackgroundImage = CType(resources.GetObject("btn_lawCreate.BackgroundImage"), System.Drawing.Image)
        Me.btn_lawCreate.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_lawCreate.FlatAppearance.BorderSize = 0
        Me.btn_lawCreate.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_lawCreate.Location = New System.Drawing.Point(293, 184)
        Me.btn_lawCreate.Name = "btn_lawCreate"
        Me.btn_lawCreate.Size = New System.Drawing.Size(77, 24)
        Me.btn_lawCreate.TabIndex = 50
        Me.btn_lawCreate.Text = "초안작성"
        Me.btn_lawCreate.UseVisualStyleBackColor = False
        '
        'btn_lawModifySave
        '
        Me.btn_lawModifySave.Location = New System.Drawing.Point(460, 242)
        Me.btn_lawModifySave.Name = "btn_lawModifySave"
        Me.btn_lawModifySave.Size = New System.Drawing.Size(69, 26)
        Me.btn_lawModifySave.TabIndex = 51
        Me.btn_lawModifySave.Text = "Button1"
        Me.btn_lawModifySave.UseVisualStyleBackColor = True
        Me.btn_lawModifySave.Visible = False
        '
        'frmLawServerPlanList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(541, 212)
        Me.Controls.Add(Me.btn_lawModifySave)
        Me.Controls.Add(Me.btn_lawCreate)
        Me.Controls.Add(Me.btn_cancel)
        Me.Controls.Add(Me.btn_lawModify)
        Me.Controls.Add(Me.lb_msg)
        Me.Controls.Add(Me.gd_lawServerList)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLawServerPlanList"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "입안중인 법령"
        CType(Me.gd_lawServerList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemPopupContainerEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemHyperLinkEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemButtonEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemRadioGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemHyperLinkEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemRadioGroup2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gd_lawServerList As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView2 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents RR_FR_CD_NM As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ASND_OFI_CD_NM As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents MGR_USR_NM As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LB_PRC_STS_CD_NM As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents MGT_DT As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemCheckEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents RepositoryItemPopupContainerEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemPopupContainerEdit
    Friend WithEvents RepositoryItemHyperLinkEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit
    Friend WithEvents RepositoryItemButtonEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents RepositoryItemRadioGroup1 As DevExpress.XtraEditors.Repository.RepositoryItemRadioGroup
    Friend WithEvents RepositoryItemHyperLinkEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit
    Friend WithEvents RepositoryItemCheckEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents RepositoryItemCheckEdit3 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents RepositoryItemCheckEdit4 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents lb_msg As System.Windows.Forms.Label
    Friend WithEvents btn_lawModify As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents btn_cancel As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents btn_lawCreate As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents RepositoryItemRadioGroup2 As DevExpress.XtraEditors.Repository.RepositoryItemRadioGroup
    Friend WithEvents LSI_SEQ As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LSI_ID As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents chk As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents btn_lawModifySave As System.Windows.Forms.Button
End Class
