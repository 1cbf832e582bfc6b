Partial Class frmPromulgationInfo
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPromulgationInfo))
        Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject2 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Me.GridLinkageLink = New DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit()
        Me.PanelBottom = New DevExpress.XtraEditors.PanelControl()
        Me.ChkExcept = New DevExpress.XtraEditors.CheckEdit()
        Me.btnClose = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.FlowBtnGrp = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnCTParse = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.btnLnkDBSelect = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.btnHstDBSelect = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.btnSave = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.TabHistory = New System.Windows.Forms.TabPage()
        Me.GridHistory = New DevExpress.XtraGrid.GridControl()
        Me.GridHistoryView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridHistoryColumn1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridHistoryColumn2 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridHistoryColumn3 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridHistoryColumn4 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridHistoryColumn5 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridHistoryColumn6 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridHistoryColumn7 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridView5 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridView2 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.TabLinkage = New System.Windows.Forms.TabPage()
        Me.GridLinkage = New DevExpress.XtraGrid.GridControl()
        Me.GridLinkageView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridLinkageColumn1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridLinkageColumn2 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridLinkageColumn3 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridLinkageColumn4 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridLinkageColumn5 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridLinkageColumn6 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridLinkageColumn7 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridLinkageDelete = New DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit()
        Me.GridLinkageColumn8 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridLinkageColumn9 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridLinkageColumn10 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridLinkageColumn11 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemHyperLinkEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit()
        Me.GridView3 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.FlowLayoutPanel3 = New System.Windows.Forms.FlowLayoutPanel()
        Me.BtnLinkageAdd = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.FlowLayoutPanel8 = New System.Windows.Forms.FlowLayoutPanel()
        Me.FlowLayoutPanel9 = New System.Windows.Forms.FlowLayoutPanel()
        Me.TabControl = New System.Windows.Forms.TabControl()
        Me.TabPromulgation = New System.Windows.Forms.TabPage()
        Me.GridPromulgation = New DevExpress.XtraGrid.GridControl()
        Me.GridPromulgationView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridPromulgationColumn1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridPromulgationColumn2 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridPromulgationColumn3 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridPromulgationColumn4 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridPromulgationColumn5 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridPromulgationDelete = New DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit()
        Me.GridPromulgationColumn6 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.PanelLawInfo = New System.Windows.Forms.FlowLayoutPanel()
        Me.PanelLawInfo1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.TextLawName = New DevExpress.XtraEditors.TextEdit()
        Me.TextEdit1 = New DevExpress.XtraEditors.TextEdit()
        Me.PanelLawInfo2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.TextLawNo = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.DateEdit1 = New DevExpress.XtraEditors.DateEdit()
        Me.LabelControl6 = New DevExpress.XtraEditors.LabelControl()
        Me.DateEdit2 = New DevExpress.XtraEditors.DateEdit()
        Me.TextEdit2 = New DevExpress.XtraEditors.TextEdit()
        Me.PanelLawInfo3 = New System.Windows.Forms.FlowLayoutPanel()
        Me.FlowLayoutPanel5 = New System.Windows.Forms.FlowLayoutPanel()
        Me.PanelLawInfo4 = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnPromulgationAdd = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
        CType(Me.GridLinkageLink, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelBottom.SuspendLayout()
        CType(Me.ChkExcept.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowBtnGrp.SuspendLayout()
        Me.TabHistory.SuspendLayout()
        CType(Me.GridHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridHistoryView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabLinkage.SuspendLayout()
        CType(Me.GridLinkage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridLinkageView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridLinkageDelete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemHyperLinkEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanel3.SuspendLayout()
        Me.FlowLayoutPanel8.SuspendLayout()
        Me.TabControl.SuspendLayout()
        Me.TabPromulgation.SuspendLayout()
        CType(Me.GridPromulgation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridPromulgationView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridPromulgationDelete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelLawInfo.SuspendLayout()
        Me.PanelLawInfo1.SuspendLayout()
        CType(Me.TextLawName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelLawInfo2.SuspendLayout()
        CType(Me.TextLawNo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DateEdit1.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DateEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DateEdit2.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DateEdit2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEdit2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelLawInfo3.SuspendLayout()
        Me.PanelLawInfo4.SuspendLayout()
        Me.SuspendLayout()
        '
        'GridLinkageLink
        '
        Me.GridLinkageLink.Appearance.Options.UseFont = True
        Me.GridLinkageLink.AppearanceDisabled.Options.UseFont = True
        Me.GridLinkageLink.AppearanceFocused.Options.UseFont = True
        Me.GridLinkageLink.AppearanceReadOnly.Options.UseFont = True
        Me.GridLinkageLink.AutoHeight = False
        Me.GridLinkageLink.Name = "GridLinkageLink"
        '
        'PanelBottom
        '
        Me.PanelBottom.Appearance.Options.UseFont = True
        Me.PanelBottom.Controls.Add(Me.ChkExcept)
        Me.PanelBottom.Controls.Add(Me.btnClose)
        Me.PanelBottom.Controls.Add(Me.FlowBtnGrp)
        Me.PanelBottom.Controls.Add(Me.btnSave)
        Me.PanelBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelBottom.Location = New System.Drawing.Point(0, 462)
        Me.PanelBottom.Name = "PanelBottom"
        Me.PanelBottom.Size = New System.Drawing.Size(654, 33)
        Me.PanelBottom.TabIndex = 2
        '
        'ChkExcept
        '
        Me.ChkExcept.Location = New System.Drawing.Point(7, 7)
        Me.ChkExcept.Margin = New System.Windows.Forms.Padding(0)
        Me.ChkExcept.Name = "ChkExcept"
        Me.ChkExcept.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkExcept.Properties.Appearance.Options.UseFont = True
        Me.ChkExcept.Properties.AppearanceDisabled.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkExcept.Properties.AppearanceDisabled.Options.UseFont = True
        Me.ChkExcept.Properties.AppearanceFocused.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkExcept.Properties.AppearanceFocused.Options.UseFont = True
        Me.ChkExcept.Properties.AppearanceReadOnly.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkExcept.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.ChkExcept.Properties.Caption = "자동으로 생성된 연결정보 제외"
        Me.ChkExcept.Size = New System.Drawing.Size(193, 19)
        Me.ChkExcept.TabIndex = 4
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.BackgroundImage = CType(resources.GetObject("btnClose.BackgroundImage"), System.Drawing.Image)
        Me.btnClose.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnClose.FlatAppearance.BorderSize = 0
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnClose.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.btnClose.Location = New System.Drawing.Point(597, 5)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(50, 23)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Text = "닫기"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'FlowBtnGrp
        '
        Me.FlowBtnGrp.AutoSize = True
        Me.FlowBtnGrp.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowBtnGrp.Controls.Add(Me.btnCTParse)
        Me.FlowBtnGrp.Controls.Add(Me.btnLnkDBSelect)
        Me.FlowBtnGrp.Controls.Add(Me.btnHstDBSelect)
        Me.FlowBtnGrp.Location = New System.Drawing.Point(212, 5)
        Me.FlowBtnGrp.Name = "FlowBtnGrp"
        Me.FlowBtnGrp.Size = New System.Drawing.Size(237, 26)
        Me.FlowBtnGrp.TabIndex = 53
        Me.FlowBtnGrp.Visible = False
        '
        'btnCTParse
        '
        Me.btnCTParse.AutoSize = True
        Me.btnCTParse.BackgroundImage = CType(resources.GetObject("btnCTParse.BackgroundImage"), System.Drawing.Image)
        Me.btnCTParse.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnCTParse.FlatAppearance.BorderSize = 0
        Me.btnCTParse.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCTParse.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.btnCTParse.Location = New System.Drawing.Point(0, 0)
        Me.btnCTParse.Margin = New System.Windows.Forms.Padding(0)
        Me.btnCTParse.Name = "btnCTParse"
        Me.btnCTParse.Size = New System.Drawing.Size(70, 26)
        Me.btnCTParse.TabIndex = 54
        Me.btnCTParse.Text = "본문 분석"
        Me.btnCTParse.UseVisualStyleBackColor = True
        '
        'btnLnkDBSelect
        '
        Me.btnLnkDBSelect.AutoSize = True
        Me.btnLnkDBSelect.BackgroundImage = CType(resources.GetObject("btnLnkDBSelect.BackgroundImage"), System.Drawing.Image)
        Me.btnLnkDBSelect.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnLnkDBSelect.FlatAppearance.BorderSize = 0
        Me.btnLnkDBSelect.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnLnkDBSelect.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.btnLnkDBSelect.Location = New System.Drawing.Point(73, 0)
        Me.btnLnkDBSelect.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.btnLnkDBSelect.Name = "btnLnkDBSelect"
        Me.btnLnkDBSelect.Size = New System.Drawing.Size(70, 26)
        Me.btnLnkDBSelect.TabIndex = 55
        Me.btnLnkDBSelect.Text = "서버 조회"
        Me.btnLnkDBSelect.UseVisualStyleBackColor = True
        '
        'btnHstDBSelect
        '
        Me.btnHstDBSelect.AutoSize = True
        Me.btnHstDBSelect.BackgroundImage = CType(resources.GetObject("btnHstDBSelect.BackgroundImage"), System.Drawing.Image)
        Me.btnHstDBSelect.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnHstDBSelect.FlatAppearance.BorderSize = 0
        Me.btnHstDBSelect.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnHstDBSelect.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.btnHstDBSelect.Location = New System.Drawing.Point(146, 0)
        Me.btnHstDBSelect.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.btnHstDBSelect.Name = "btnHstDBSelect"
        Me.btnHstDBSelect.Size = New System.Drawing.Size(91, 26)
        Me.btnHstDBSelect.TabIndex = 56
        Me.btnHstDBSelect.Text = "조문이력 조회"
        Me.btnHstDBSelect.UseVisualStyleBackColor = True
        Me.btnHstDBSelect.Visible = False
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.BackgroundImage = CType(resources.GetObject("btnSave.BackgroundImage"), System.Drawing.Image)
        Me.btnSave.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnSave.FlatAppearance.BorderSize = 0
        Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSave.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.btnSave.Location = New System.Drawing.Point(541, 5)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(50, 23)
        Me.btnSave.TabIndex = 1
        Me.btnSave.Text = "확인"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'TabHistory
        '
        Me.TabHistory.Controls.Add(Me.GridHistory)
        Me.TabHistory.Location = New System.Drawing.Point(4, 23)
        Me.TabHistory.Name = "TabHistory"
        Me.TabHistory.Padding = New System.Windows.Forms.Padding(3)
        Me.TabHistory.Size = New System.Drawing.Size(646, 435)
        Me.TabHistory.TabIndex = 2
        Me.TabHistory.Text = "  연혁관리  "
        Me.TabHistory.UseVisualStyleBackColor = True
        '
        'GridHistory
        '
        Me.GridHistory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridHistory.EmbeddedNavigator.Appearance.Options.UseFont = True
        Me.GridHistory.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.GridHistory.Location = New System.Drawing.Point(3, 3)
        Me.GridHistory.MainView = Me.GridHistoryView
        Me.GridHistory.Name = "GridHistory"
        Me.GridHistory.Size = New System.Drawing.Size(640, 429)
        Me.GridHistory.TabIndex = 55
        Me.GridHistory.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridHistoryView, Me.GridView5, Me.GridView2})
        '
        'GridHistoryView
        '
        Me.GridHistoryView.Appearance.ColumnFilterButton.Options.UseFont = True
        Me.GridHistoryView.Appearance.ColumnFilterButtonActive.Options.UseFont = True
        Me.GridHistoryView.Appearance.CustomizationFormHint.Options.UseFont = True
        Me.GridHistoryView.Appearance.DetailTip.Options.UseFont = True
        Me.GridHistoryView.Appearance.Empty.Options.UseFont = True
        Me.GridHistoryView.Appearance.EvenRow.Options.UseFont = True
        Me.GridHistoryView.Appearance.FilterCloseButton.Options.UseFont = True
        Me.GridHistoryView.Appearance.FilterPanel.Options.UseFont = True
        Me.GridHistoryView.Appearance.FixedLine.Options.UseFont = True
        Me.GridHistoryView.Appearance.FocusedCell.Options.UseFont = True
        Me.GridHistoryView.Appearance.FocusedRow.Options.UseFont = True
        Me.GridHistoryView.Appearance.FooterPanel.Options.UseFont = True
        Me.GridHistoryView.Appearance.GroupButton.Options.UseFont = True
        Me.GridHistoryView.Appearance.GroupFooter.Options.UseFont = True
        Me.GridHistoryView.Appearance.GroupPanel.Options.UseFont = True
        Me.GridHistoryView.Appearance.GroupRow.Options.UseFont = True
        Me.GridHistoryView.Appearance.HeaderPanel.Options.UseFont = True
        Me.GridHistoryView.Appearance.HideSelectionRow.Options.UseFont = True
        Me.GridHistoryView.Appearance.HorzLine.Options.UseFont = True
        Me.GridHistoryView.Appearance.OddRow.Options.UseFont = True
        Me.GridHistoryView.Appearance.Preview.Options.UseFont = True
        Me.GridHistoryView.Appearance.Row.Options.UseFont = True
        Me.GridHistoryView.Appearance.RowSeparator.Options.UseFont = True
        Me.GridHistoryView.Appearance.SelectedRow.Options.UseFont = True
        Me.GridHistoryView.Appearance.TopNewRow.Options.UseFont = True
        Me.GridHistoryView.Appearance.VertLine.Options.UseFont = True
        Me.GridHistoryView.Appearance.ViewCaption.Options.UseFont = True
        Me.GridHistoryView.AppearancePrint.EvenRow.Options.UseFont = True
        Me.GridHistoryView.AppearancePrint.FilterPanel.Options.UseFont = True
        Me.GridHistoryView.AppearancePrint.FooterPanel.Options.UseFont = True
        Me.GridHistoryView.AppearancePrint.GroupFooter.Options.UseFont = True
        Me.GridHistoryView.AppearancePrint.GroupRow.Options.UseFont = True
        Me.GridHistoryView.AppearancePrint.HeaderPanel.Options.UseFont = True
        Me.GridHistoryView.AppearancePrint.Lines.Options.UseFont = True
        Me.GridHistoryView.AppearancePrint.OddRow.Options.UseFont = True
        Me.GridHistoryView.AppearancePrint.Preview.Options.UseFont = True
        Me.GridHistoryView.AppearancePrint.Row.Options.UseFont = True
        Me.GridHistoryView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridHistoryColumn1, Me.GridHistoryColumn2, Me.GridHistoryColumn3, Me.GridHistoryColumn4, Me.GridHistoryColumn5, Me.GridHistoryColumn6, Me.GridHistoryColumn7})
        Me.GridHistoryView.GridControl = Me.GridHistory
        Me.GridHistoryView.Name = "GridHistoryView"
        Me.GridHistoryView.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridHistoryView.OptionsView.ShowGroupExpandCollapseButtons = False
        Me.GridHistoryView.OptionsView.ShowGroupPanel = False
        Me.GridHistoryView.OptionsView.ShowIndicator = False
        '
        'GridHistoryColumn1
        '
        Me.GridHistoryColumn1.AppearanceCell.Options.UseTextOptions = True
        Me.GridHistoryColumn1.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridHistoryColumn1.AppearanceHeader.Options.UseTextOptions = True
        Me.GridHistoryColumn1.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridHistoryColumn1.Caption = "번호"
        Me.GridHistoryColumn1.FieldName = "Val1"
        Me.GridHistoryColumn1.Name = "GridHistoryColumn1"
        Me.GridHistoryColumn1.OptionsColumn.AllowEdit = False
        Me.GridHistoryColumn1.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridHistoryColumn1.OptionsColumn.FixedWidth = True
        Me.GridHistoryColumn1.OptionsColumn.ReadOnly = True
        Me.GridHistoryColumn1.OptionsFilter.AllowFilter = False
        Me.GridHistoryColumn1.Visible = True
        Me.GridHistoryColumn1.VisibleIndex = 0
        Me.GridHistoryColumn1.Width = 35
        '
        'GridHistoryColumn2
        '
        Me.GridHistoryColumn2.AppearanceCell.Options.UseTextOptions = True
        Me.GridHistoryColumn2.AppearanceCell.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.GridHistoryColumn2.AppearanceHeader.Options.UseFont = True
        Me.GridHistoryColumn2.AppearanceHeader.Options.UseTextOptions = True
        Me.GridHistoryColumn2.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridHistoryColumn2.Caption = "법령명"
        Me.GridHistoryColumn2.FieldName = "Val2"
        Me.GridHistoryColumn2.Name = "GridHistoryColumn2"
        Me.GridHistoryColumn2.OptionsColumn.AllowEdit = False
        Me.GridHistoryColumn2.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridHistoryColumn2.OptionsColumn.ReadOnly = True
        Me.GridHistoryColumn2.OptionsFilter.AllowFilter = False
        Me.GridHistoryColumn2.Visible = True
        Me.GridHistoryColumn2.VisibleIndex = 1
        Me.GridHistoryColumn2.Width = 246
        '
        'GridHistoryColumn3
        '
        Me.GridHistoryColumn3.AppearanceCell.Options.UseFont = True
        Me.GridHistoryColumn3.AppearanceCell.Options.UseTextOptions = True
        Me.GridHistoryColumn3.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridHistoryColumn3.AppearanceHeader.Options.UseFont = True
        Me.GridHistoryColumn3.AppearanceHeader.Options.UseTextOptions = True
        Me.GridHistoryColumn3.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridHistoryColumn3.Caption = "공포번호"
        Me.GridHistoryColumn3.FieldName = "Val3"
        Me.GridHistoryColumn3.Name = "GridHistoryColumn3"
        Me.GridHistoryColumn3.OptionsColumn.AllowEdit = False
        Me.GridHistoryColumn3.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridHistoryColumn3.OptionsColumn.ReadOnly = True
        Me.GridHistoryColumn3.OptionsFilter.AllowFilter = False
        Me.GridHistoryColumn3.Visible = True
        Me.GridHistoryColumn3.VisibleIndex = 3
        Me.GridHistoryColumn3.Width = 62
        '
        'GridHistoryColumn4
        '
        Me.GridHistoryColumn4.AppearanceCell.Options.UseFont = True
        Me.GridHistoryColumn4.AppearanceCell.Options.UseTextOptions = True
        Me.GridHistoryColumn4.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridHistoryColumn4.AppearanceHeader.Options.UseFont = True
        Me.GridHistoryColumn4.AppearanceHeader.Options.UseTextOptions = True
        Me.GridHistoryColumn4.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridHistoryColumn4.Caption = "공포일자"
        Me.GridHistoryColumn4.FieldName = "Val4"
        Me.GridHistoryColumn4.Name = "GridHistoryColumn4"
        Me.GridHistoryColumn4.OptionsColumn.AllowEdit = False
        Me.GridHistoryColumn4.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridHistoryColumn4.OptionsColumn.FixedWidth = True
        Me.GridHistoryColumn4.OptionsColumn.ReadOnly = True
        Me.GridHistoryColumn4.OptionsFilter.AllowFilter = False
        Me.GridHistoryColumn4.Visible = True
        Me.GridHistoryColumn4.VisibleIndex = 4
        '
        'GridHistoryColumn5
        '
        Me.GridHistoryColumn5.AppearanceCell.Options.UseFont = True
        Me.GridHistoryColumn5.AppearanceCell.Options.UseTextOptions = True
        Me.GridHistoryColumn5.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridHistoryColumn5.AppearanceHeader.Options.UseFont = True
        Me.GridHistoryColumn5.AppearanceHeader.Options.UseTextOptions = True
        Me.GridHistoryColumn5.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridHistoryColumn5.Caption = "시행일자"
        Me.GridHistoryColumn5.FieldName = "Val5"
        Me.GridHistoryColumn5.Name = "GridHistoryColumn5"
        Me.GridHistoryColumn5.OptionsColumn.AllowEdit = False
        Me.GridHistoryColumn5.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridHistoryColumn5.OptionsColumn.FixedWidth = True
        Me.GridHistoryColumn5.OptionsColumn.ReadOnly = True
        Me.GridHistoryColumn5.OptionsFilter.AllowFilter = False
        Me.GridHistoryColumn5.Visible = True
        Me.GridHistoryColumn5.VisibleIndex = 5
        '
        'GridHistoryColumn6
        '
        Me.GridHistoryColumn6.AppearanceCell.Options.UseFont = True
        Me.GridHistoryColumn6.AppearanceCell.Options.UseTextOptions = True
        Me.GridHistoryColumn6.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridHistoryColumn6.AppearanceHeader.Options.UseFont = True
        Me.GridHistoryColumn6.AppearanceHeader.Options.UseTextOptions = True
        Me.GridHistoryColumn6.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridHistoryColumn6.Caption = "개정구분"
        Me.GridHistoryColumn6.FieldName = "Val6"
        Me.GridHistoryColumn6.Name = "GridHistoryColumn6"
        Me.GridHistoryColumn6.OptionsColumn.AllowEdit = False
        Me.GridHistoryColumn6.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridHistoryColumn6.OptionsColumn.FixedWidth = True
        Me.GridHistoryColumn6.OptionsColumn.ReadOnly = True
        Me.GridHistoryColumn6.OptionsFilter.AllowFilter = False
        Me.GridHistoryColumn6.Visible = True
        Me.GridHistoryColumn6.VisibleIndex = 6
        Me.GridHistoryColumn6.Width = 60
        '
        'GridHistoryColumn7
        '
        Me.GridHistoryColumn7.AppearanceCell.Options.UseTextOptions = True
        Me.GridHistoryColumn7.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridHistoryColumn7.AppearanceHeader.Options.UseFont = True
        Me.GridHistoryColumn7.AppearanceHeader.Options.UseTextOptions = True
        Me.GridHistoryColumn7.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridHistoryColumn7.Caption = "법령종류"
        Me.GridHistoryColumn7.FieldName = "Val7"
        Me.GridHistoryColumn7.Name = "GridHistoryColumn7"
        Me.GridHistoryColumn7.OptionsColumn.AllowEdit = False
        Me.GridHistoryColumn7.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridHistoryColumn7.OptionsColumn.FixedWidth = True
        Me.GridHistoryColumn7.OptionsColumn.ReadOnly = True
        Me.GridHistoryColumn7.OptionsFilter.AllowFilter = False
        Me.GridHistoryColumn7.Visible = True
        Me.GridHistoryColumn7.VisibleIndex = 2
        Me.GridHistoryColumn7.Width = 85
        '
        'GridView5
        '
        Me.GridView5.GridControl = Me.GridHistory
        Me.GridView5.Name = "GridView5"
        '
        'GridView2
        '
        Me.GridView2.GridControl = Me.GridHistory
        Me.GridView2.Name = "GridView2"
        '
        'TabLinkage
        '
        Me.TabLinkage.Controls.Add(Me.GridLinkage)
        Me.TabLinkage.Controls.Add(Me.FlowLayoutPanel3)
        Me.TabLinkage.Controls.Add(Me.FlowLayoutPanel8)
        Me.TabLinkage.Location = New System.Drawing.Point(4, 23)
        Me.TabLinkage.Name = "TabLinkage"
        Me.TabLinkage.Padding = New System.Windows.Forms.Padding(3)
        Me.TabLinkage.Size = New System.Drawing.Size(646, 435)
        Me.TabLinkage.TabIndex = 1
        Me.TabLinkage.Text = "  연결관리  "
        Me.TabLinkage.UseVisualStyleBackColor = True
        '
        'GridLinkage
        '
        Me.GridLinkage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridLinkage.EmbeddedNavigator.Appearance.Options.UseFont = True
        Me.GridLinkage.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.GridLinkage.Location = New System.Drawing.Point(3, 32)
        Me.GridLinkage.MainView = Me.GridLinkageView
        Me.GridLinkage.Name = "GridLinkage"
        Me.GridLinkage.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.GridLinkageDelete, Me.RepositoryItemHyperLinkEdit1})
        Me.GridLinkage.Size = New System.Drawing.Size(640, 400)
        Me.GridLinkage.TabIndex = 54
        Me.GridLinkage.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridLinkageView, Me.GridView3})
        '
        'GridLinkageView
        '
        Me.GridLinkageView.Appearance.ColumnFilterButton.Options.UseFont = True
        Me.GridLinkageView.Appearance.ColumnFilterButtonActive.Options.UseFont = True
        Me.GridLinkageView.Appearance.CustomizationFormHint.Options.UseFont = True
        Me.GridLinkageView.Appearance.DetailTip.Options.UseFont = True
        Me.GridLinkageView.Appearance.Empty.Options.UseFont = True
        Me.GridLinkageView.Appearance.EvenRow.Options.UseFont = True
        Me.GridLinkageView.Appearance.FilterCloseButton.Options.UseFont = True
        Me.GridLinkageView.Appearance.FilterPanel.Options.UseFont = True
        Me.GridLinkageView.Appearance.FixedLine.Options.UseFont = True
        Me.GridLinkageView.Appearance.FocusedCell.Options.UseFont = True
        Me.GridLinkageView.Appearance.FocusedRow.Options.UseFont = True
        Me.GridLinkageView.Appearance.FooterPanel.Options.UseFont = True
        Me.GridLinkageView.Appearance.GroupButton.Options.UseFont = True
        Me.GridLinkageView.Appearance.GroupFooter.Options.UseFont = True
        Me.GridLinkageView.Appearance.GroupPanel.Options.UseFont = True
        Me.GridLinkageView.Appearance.GroupRow.Options.UseFont = True
        Me.GridLinkageView.Appearance.HeaderPanel.Options.UseFont = True
        Me.GridLinkageView.Appearance.HideSelectionRow.Options.UseFont = True
        Me.GridLinkageView.Appearance.HorzLine.Options.UseFont = True
        Me.GridLinkageView.Appearance.OddRow.Options.UseFont = True
        Me.GridLinkageView.Appearance.Preview.Options.UseFont = True
        Me.GridLinkageView.Appearance.Row.Options.UseFont = True
        Me.GridLinkageView.Appearance.RowSeparator.Options.UseFont = True
        Me.GridLinkageView.Appearance.SelectedRow.Options.UseFont = True
        Me.GridLinkageView.Appearance.TopNewRow.Options.UseFont = True
        Me.GridLinkageView.Appearance.VertLine.Options.UseFont = True
        Me.GridLinkageView.Appearance.ViewCaption.Options.UseFont = True
        Me.GridLinkageView.AppearancePrint.EvenRow.Options.UseFont = True
        Me.GridLinkageView.AppearancePrint.FilterPanel.Options.UseFont = True
        Me.GridLinkageView.AppearancePrint.FooterPanel.Options.UseFont = True
        Me.GridLinkageView.AppearancePrint.GroupFooter.Options.UseFont = True
        Me.GridLinkageView.AppearancePrint.GroupRow.Options.UseFont = True
        Me.GridLinkageView.AppearancePrint.HeaderPanel.Options.UseFont = True
        Me.GridLinkageView.AppearancePrint.Lines.Options.UseFont = True
        Me.GridLinkageView.AppearancePrint.OddRow.Options.UseFont = True
        Me.GridLinkageView.AppearancePrint.Preview.Options.UseFont = True
        Me.GridLinkageView.AppearancePrint.Row.Options.UseFont = True
        Me.GridLinkageView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridLinkageColumn1, Me.GridLinkageColumn2, Me.GridLinkageColumn3, Me.GridLinkageColumn4, Me.GridLinkageColumn5, Me.GridLinkageColumn6, Me.GridLinkageColumn7, Me.GridLinkageColumn8, Me.GridLinkageColumn9, Me.GridLinkageColumn10, Me.GridLinkageColumn11})
        Me.GridLinkageView.GridControl = Me.GridLinkage
        Me.GridLinkageView.Name = "GridLinkageView"
        Me.GridLinkageView.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridLinkageView.OptionsView.ShowGroupExpandCollapseButtons = False
        Me.GridLinkageView.OptionsView.ShowGroupPanel = False
        Me.GridLinkageView.OptionsView.ShowIndicator = False
        '
        'GridLinkageColumn1
        '
        Me.GridLinkageColumn1.AppearanceCell.Options.UseTextOptions = True
        Me.GridLinkageColumn1.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridLinkageColumn1.AppearanceHeader.Options.UseTextOptions = True
        Me.GridLinkageColumn1.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridLinkageColumn1.Caption = "번호"
        Me.GridLinkageColumn1.FieldName = "Val1"
        Me.GridLinkageColumn1.Name = "GridLinkageColumn1"
        Me.GridLinkageColumn1.OptionsColumn.AllowEdit = False
        Me.GridLinkageColumn1.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridLinkageColumn1.OptionsColumn.FixedWidth = True
        Me.GridLinkageColumn1.OptionsColumn.ReadOnly = True
        Me.GridLinkageColumn1.OptionsFilter.AllowFilter = False
        Me.GridLinkageColumn1.Visible = True
        Me.GridLinkageColumn1.VisibleIndex = 0
        Me.GridLinkageColumn1.Width = 35
        '
        'GridLinkageColumn2
        '
        Me.GridLinkageColumn2.AppearanceCell.Options.UseTextOptions = True
        Me.GridLinkageColumn2.AppearanceHeader.Options.UseFont = True
        Me.GridLinkageColumn2.AppearanceHeader.Options.UseTextOptions = True
        Me.GridLinkageColumn2.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridLinkageColumn2.Caption = "대상구문"
        Me.GridLinkageColumn2.FieldName = "Val2"
        Me.GridLinkageColumn2.Name = "GridLinkageColumn2"
        Me.GridLinkageColumn2.OptionsColumn.AllowEdit = False
        Me.GridLinkageColumn2.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridLinkageColumn2.OptionsColumn.ReadOnly = True
        Me.GridLinkageColumn2.OptionsFilter.AllowFilter = False
        Me.GridLinkageColumn2.Visible = True
        Me.GridLinkageColumn2.VisibleIndex = 2
        Me.GridLinkageColumn2.Width = 148
        '
        'GridLinkageColumn3
        '
        Me.GridLinkageColumn3.AppearanceCell.Options.UseTextOptions = True
        Me.GridLinkageColumn3.AppearanceHeader.Options.UseFont = True
        Me.GridLinkageColumn3.AppearanceHeader.Options.UseTextOptions = True
        Me.GridLinkageColumn3.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridLinkageColumn3.Caption = "대상조문"
        Me.GridLinkageColumn3.FieldName = "Val3"
        Me.GridLinkageColumn3.Name = "GridLinkageColumn3"
        Me.GridLinkageColumn3.OptionsColumn.AllowEdit = False
        Me.GridLinkageColumn3.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridLinkageColumn3.OptionsColumn.ReadOnly = True
        Me.GridLinkageColumn3.OptionsFilter.AllowFilter = False
        Me.GridLinkageColumn3.Visible = True
        Me.GridLinkageColumn3.VisibleIndex = 1
        Me.GridLinkageColumn3.Width = 118
        '
        'GridLinkageColumn4
        '
        Me.GridLinkageColumn4.AppearanceCell.Options.UseTextOptions = True
        Me.GridLinkageColumn4.AppearanceHeader.Options.UseFont = True
        Me.GridLinkageColumn4.AppearanceHeader.Options.UseTextOptions = True
        Me.GridLinkageColumn4.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridLinkageColumn4.Caption = "연결법령명"
        Me.GridLinkageColumn4.FieldName = "Val4"
        Me.GridLinkageColumn4.Name = "GridLinkageColumn4"
        Me.GridLinkageColumn4.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridLinkageColumn4.OptionsFilter.AllowFilter = False
        Me.GridLinkageColumn4.Visible = True
        Me.GridLinkageColumn4.VisibleIndex = 3
        Me.GridLinkageColumn4.Width = 128
        '
        'GridLinkageColumn5
        '
        Me.GridLinkageColumn5.AppearanceCell.Options.UseTextOptions = True
        Me.GridLinkageColumn5.AppearanceHeader.Options.UseFont = True
        Me.GridLinkageColumn5.AppearanceHeader.Options.UseTextOptions = True
        Me.GridLinkageColumn5.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridLinkageColumn5.Caption = "연결조문"
        Me.GridLinkageColumn5.FieldName = "Val5"
        Me.GridLinkageColumn5.Name = "GridLinkageColumn5"
        Me.GridLinkageColumn5.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridLinkageColumn5.OptionsFilter.AllowFilter = False
        Me.GridLinkageColumn5.Visible = True
        Me.GridLinkageColumn5.VisibleIndex = 4
        Me.GridLinkageColumn5.Width = 104
        '
        'GridLinkageColumn6
        '
        Me.GridLinkageColumn6.AppearanceCell.Options.UseFont = True
        Me.GridLinkageColumn6.AppearanceCell.Options.UseTextOptions = True
        Me.GridLinkageColumn6.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridLinkageColumn6.AppearanceHeader.Options.UseFont = True
        Me.GridLinkageColumn6.AppearanceHeader.Options.UseTextOptions = True
        Me.GridLinkageColumn6.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridLinkageColumn6.Caption = "내용보기"
        Me.GridLinkageColumn6.ColumnEdit = Me.GridLinkageLink
        Me.GridLinkageColumn6.FieldName = "Val6"
        Me.GridLinkageColumn6.Name = "GridLinkageColumn6"
        Me.GridLinkageColumn6.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridLinkageColumn6.OptionsColumn.FixedWidth = True
        Me.GridLinkageColumn6.OptionsColumn.ReadOnly = True
        Me.GridLinkageColumn6.OptionsFilter.AllowFilter = False
        Me.GridLinkageColumn6.Visible = True
        Me.GridLinkageColumn6.VisibleIndex = 5
        Me.GridLinkageColumn6.Width = 60
        '
        'GridLinkageColumn7
        '
        Me.GridLinkageColumn7.AppearanceCell.Options.UseFont = True
        Me.GridLinkageColumn7.AppearanceCell.Options.UseTextOptions = True
        Me.GridLinkageColumn7.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridLinkageColumn7.AppearanceHeader.Options.UseFont = True
        Me.GridLinkageColumn7.AppearanceHeader.Options.UseTextOptions = True
        Me.GridLinkageColumn7.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridLinkageColumn7.Caption = "삭제"
        Me.GridLinkageColumn7.ColumnEdit = Me.GridLinkageDelete
        Me.GridLinkageColumn7.FieldName = "Val7"
        Me.GridLinkageColumn7.Name = "GridLinkageColumn7"
        Me.GridLinkageColumn7.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridLinkageColumn7.OptionsColumn.FixedWidth = True
        Me.GridLinkageColumn7.OptionsColumn.ReadOnly = True
        Me.GridLinkageColumn7.OptionsFilter.AllowFilter = False
        Me.GridLinkageColumn7.Visible = True
        Me.GridLinkageColumn7.VisibleIndex = 6
        Me.GridLinkageColumn7.Width = 35
        '
        'GridLinkageDelete
        '
        Me.GridLinkageDelete.Appearance.Options.UseFont = True
        Me.GridLinkageDelete.AppearanceDisabled.Options.UseFont = True
        Me.GridLinkageDelete.AppearanceFocused.Options.UseFont = True
        Me.GridLinkageDelete.AppearanceReadOnly.Options.UseFont = True
        Me.GridLinkageDelete.AutoHeight = False
        Me.GridLinkageDelete.Name = "GridLinkageDelete"
        '
        'GridLinkageColumn8
        '
        Me.GridLinkageColumn8.Caption = "생성 형식"
        Me.GridLinkageColumn8.FieldName = "Val8"
        Me.GridLinkageColumn8.Name = "GridLinkageColumn8"
        '
        'GridLinkageColumn9
        '
        Me.GridLinkageColumn9.Caption = "시행일"
        Me.GridLinkageColumn9.FieldName = "Val9"
        Me.GridLinkageColumn9.Name = "GridLinkageColumn9"
        '
        'GridLinkageColumn10
        '
        Me.GridLinkageColumn10.Caption = "링크구분"
        Me.GridLinkageColumn10.FieldName = "Val10"
        Me.GridLinkageColumn10.Name = "GridLinkageColumn10"
        '
        'GridLinkageColumn11
        '
        Me.GridLinkageColumn11.Caption = "링크법령문자열"
        Me.GridLinkageColumn11.FieldName = "Val11"
        Me.GridLinkageColumn11.Name = "GridLinkageColumn11"
        '
        'RepositoryItemHyperLinkEdit1
        '
        Me.RepositoryItemHyperLinkEdit1.AutoHeight = False
        Me.RepositoryItemHyperLinkEdit1.Name = "RepositoryItemHyperLinkEdit1"
        '
        'GridView3
        '
        Me.GridView3.GridControl = Me.GridLinkage
        Me.GridView3.Name = "GridView3"
        '
        'FlowLayoutPanel3
        '
        Me.FlowLayoutPanel3.AutoSize = True
        Me.FlowLayoutPanel3.Controls.Add(Me.BtnLinkageAdd)
        Me.FlowLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.FlowLayoutPanel3.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.FlowLayoutPanel3.Location = New System.Drawing.Point(3, 3)
        Me.FlowLayoutPanel3.Name = "FlowLayoutPanel3"
        Me.FlowLayoutPanel3.Size = New System.Drawing.Size(640, 29)
        Me.FlowLayoutPanel3.TabIndex = 58
        '
        'BtnLinkageAdd
        '
        Me.BtnLinkageAdd.BackgroundImage = CType(resources.GetObject("BtnLinkageAdd.BackgroundImage"), System.Drawing.Image)
        Me.BtnLinkageAdd.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnLinkageAdd.FlatAppearance.BorderSize = 0
        Me.BtnLinkageAdd.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnLinkageAdd.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.BtnLinkageAdd.Location = New System.Drawing.Point(587, 3)
        Me.BtnLinkageAdd.Name = "BtnLinkageAdd"
        Me.BtnLinkageAdd.Size = New System.Drawing.Size(50, 23)
        Me.BtnLinkageAdd.TabIndex = 53
        Me.BtnLinkageAdd.Text = "추가"
        Me.BtnLinkageAdd.UseVisualStyleBackColor = True
        '
        'FlowLayoutPanel8
        '
        Me.FlowLayoutPanel8.AutoSize = True
        Me.FlowLayoutPanel8.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel8.Controls.Add(Me.FlowLayoutPanel9)
        Me.FlowLayoutPanel8.Location = New System.Drawing.Point(58, 133)
        Me.FlowLayoutPanel8.Margin = New System.Windows.Forms.Padding(1)
        Me.FlowLayoutPanel8.Name = "FlowLayoutPanel8"
        Me.FlowLayoutPanel8.Size = New System.Drawing.Size(0, 0)
        Me.FlowLayoutPanel8.TabIndex = 48
        '
        'FlowLayoutPanel9
        '
        Me.FlowLayoutPanel9.AutoSize = True
        Me.FlowLayoutPanel9.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel9.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.FlowLayoutPanel9.Location = New System.Drawing.Point(0, 0)
        Me.FlowLayoutPanel9.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel9.Name = "FlowLayoutPanel9"
        Me.FlowLayoutPanel9.Size = New System.Drawing.Size(0, 0)
        Me.FlowLayoutPanel9.TabIndex = 50
        '
        'TabControl
        '
        Me.TabControl.Controls.Add(Me.TabPromulgation)
        Me.TabControl.Controls.Add(Me.TabLinkage)
        Me.TabControl.Controls.Add(Me.TabHistory)
        Me.TabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl.Location = New System.Drawing.Point(0, 0)
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedIndex = 0
        Me.TabControl.Size = New System.Drawing.Size(654, 462)
        Me.TabControl.TabIndex = 1
        '
        'TabPromulgation
        '
        Me.TabPromulgation.Controls.Add(Me.GridPromulgation)
        Me.TabPromulgation.Controls.Add(Me.PanelLawInfo)
        Me.TabPromulgation.Location = New System.Drawing.Point(4, 23)
        Me.TabPromulgation.Name = "TabPromulgation"
        Me.TabPromulgation.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPromulgation.Size = New System.Drawing.Size(646, 435)
        Me.TabPromulgation.TabIndex = 3
        Me.TabPromulgation.Text = "연락처관리"
        Me.TabPromulgation.UseVisualStyleBackColor = True
        '
        'GridPromulgation
        '
        Me.GridPromulgation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridPromulgation.EmbeddedNavigator.Appearance.Options.UseFont = True
        Me.GridPromulgation.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.GridPromulgation.Location = New System.Drawing.Point(3, 103)
        Me.GridPromulgation.MainView = Me.GridPromulgationView
        Me.GridPromulgation.Name = "GridPromulgation"
        Me.GridPromulgation.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.GridPromulgationDelete})
        Me.GridPromulgation.Size = New System.Drawing.Size(640, 329)
        Me.GridPromulgation.TabIndex = 24
        Me.GridPromulgation.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridPromulgationView, Me.GridView1})
        '
        'GridPromulgationView
        '
        Me.GridPromulgationView.Appearance.ColumnFilterButton.Options.UseFont = True
        Me.GridPromulgationView.Appearance.ColumnFilterButtonActive.Options.UseFont = True
        Me.GridPromulgationView.Appearance.CustomizationFormHint.Options.UseFont = True
        Me.GridPromulgationView.Appearance.DetailTip.Options.UseFont = True
        Me.GridPromulgationView.Appearance.Empty.Options.UseFont = True
        Me.GridPromulgationView.Appearance.EvenRow.Options.UseFont = True
        Me.GridPromulgationView.Appearance.FilterCloseButton.Options.UseFont = True
        Me.GridPromulgationView.Appearance.FilterPanel.Options.UseFont = True
        Me.GridPromulgationView.Appearance.FixedLine.Options.UseFont = True
        Me.GridPromulgationView.Appearance.FocusedCell.Options.UseFont = True
        Me.GridPromulgationView.Appearance.FocusedRow.Options.UseFont = True
        Me.GridPromulgationView.Appearance.FooterPanel.Options.UseFont = True
        Me.GridPromulgationView.Appearance.GroupButton.Options.UseFont = True
        Me.GridPromulgationView.Appearance.GroupFooter.Options.UseFont = True
        Me.GridPromulgationView.Appearance.GroupPanel.Options.UseFont = True
        Me.GridPromulgationView.Appearance.GroupRow.Options.UseFont = True
        Me.GridPromulgationView.Appearance.HeaderPanel.Options.UseFont = True
        Me.GridPromulgationView.Appearance.HideSelectionRow.Options.UseFont = True
        Me.GridPromulgationView.Appearance.HorzLine.Options.UseFont = True
        Me.GridPromulgationView.Appearance.OddRow.Options.UseFont = True
        Me.GridPromulgationView.Appearance.Preview.Options.UseFont = True
        Me.GridPromulgationView.Appearance.Row.Options.UseFont = True
        Me.GridPromulgationView.Appearance.RowSeparator.Options.UseFont = True
        Me.GridPromulgationView.Appearance.SelectedRow.Options.UseFont = True
        Me.GridPromulgationView.Appearance.TopNewRow.Options.UseFont = True
        Me.GridPromulgationView.Appearance.VertLine.Options.UseFont = True
        Me.GridPromulgationView.Appearance.ViewCaption.Options.UseFont = True
        Me.GridPromulgationView.AppearancePrint.EvenRow.Options.UseFont = True
        Me.GridPromulgationView.AppearancePrint.FilterPanel.Options.UseFont = True
        Me.GridPromulgationView.AppearancePrint.FooterPanel.Options.UseFont = True
        Me.GridPromulgationView.AppearancePrint.GroupFooter.Options.UseFont = True
        Me.GridPromulgationView.AppearancePrint.GroupRow.Options.UseFont = True
        Me.GridPromulgationView.AppearancePrint.HeaderPanel.Options.UseFont = True
        Me.GridPromulgationView.AppearancePrint.Lines.Options.UseFont = True
        Me.GridPromulgationView.AppearancePrint.OddRow.Options.UseFont = True
        Me.GridPromulgationView.AppearancePrint.Preview.Options.UseFont = True
        Me.GridPromulgationView.AppearancePrint.Row.Options.UseFont = True
        Me.GridPromulgationView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridPromulgationColumn1, Me.GridPromulgationColumn2, Me.GridPromulgationColumn3, Me.GridPromulgationColumn4, Me.GridPromulgationColumn5, Me.GridPromulgationColumn6})
        Me.GridPromulgationView.GridControl = Me.GridPromulgation
        Me.GridPromulgationView.Name = "GridPromulgationView"
        Me.GridPromulgationView.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridPromulgationView.OptionsView.ShowGroupExpandCollapseButtons = False
        Me.GridPromulgationView.OptionsView.ShowGroupPanel = False
        Me.GridPromulgationView.OptionsView.ShowIndicator = False
        '
        'GridPromulgationColumn1
        '
        Me.GridPromulgationColumn1.AppearanceCell.Options.UseTextOptions = True
        Me.GridPromulgationColumn1.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridPromulgationColumn1.AppearanceHeader.Options.UseFont = True
        Me.GridPromulgationColumn1.AppearanceHeader.Options.UseTextOptions = True
        Me.GridPromulgationColumn1.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridPromulgationColumn1.Caption = "번호"
        Me.GridPromulgationColumn1.FieldName = "Val1"
        Me.GridPromulgationColumn1.Name = "GridPromulgationColumn1"
        Me.GridPromulgationColumn1.OptionsColumn.AllowEdit = False
        Me.GridPromulgationColumn1.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridPromulgationColumn1.OptionsColumn.FixedWidth = True
        Me.GridPromulgationColumn1.OptionsColumn.ReadOnly = True
        Me.GridPromulgationColumn1.OptionsFilter.AllowFilter = False
        Me.GridPromulgationColumn1.Visible = True
        Me.GridPromulgationColumn1.VisibleIndex = 0
        Me.GridPromulgationColumn1.Width = 35
        '
        'GridPromulgationColumn2
        '
        Me.GridPromulgationColumn2.AppearanceCell.Options.UseTextOptions = True
        Me.GridPromulgationColumn2.AppearanceHeader.Options.UseFont = True
        Me.GridPromulgationColumn2.AppearanceHeader.Options.UseTextOptions = True
        Me.GridPromulgationColumn2.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridPromulgationColumn2.Caption = "조문번호"
        Me.GridPromulgationColumn2.FieldName = "Val2"
        Me.GridPromulgationColumn2.Name = "GridPromulgationColumn2"
        Me.GridPromulgationColumn2.OptionsColumn.AllowEdit = False
        Me.GridPromulgationColumn2.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridPromulgationColumn2.OptionsColumn.ReadOnly = True
        Me.GridPromulgationColumn2.OptionsFilter.AllowFilter = False
        Me.GridPromulgationColumn2.Visible = True
        Me.GridPromulgationColumn2.VisibleIndex = 1
        Me.GridPromulgationColumn2.Width = 155
        '
        'GridPromulgationColumn3
        '
        Me.GridPromulgationColumn3.AppearanceCell.Options.UseTextOptions = True
        Me.GridPromulgationColumn3.AppearanceHeader.Options.UseFont = True
        Me.GridPromulgationColumn3.AppearanceHeader.Options.UseTextOptions = True
        Me.GridPromulgationColumn3.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridPromulgationColumn3.Caption = "입안부서"
        Me.GridPromulgationColumn3.FieldName = "Val3"
        Me.GridPromulgationColumn3.Name = "GridPromulgationColumn3"
        Me.GridPromulgationColumn3.OptionsColumn.AllowEdit = False
        Me.GridPromulgationColumn3.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridPromulgationColumn3.OptionsColumn.ReadOnly = True
        Me.GridPromulgationColumn3.OptionsFilter.AllowFilter = False
        Me.GridPromulgationColumn3.Visible = True
        Me.GridPromulgationColumn3.VisibleIndex = 2
        Me.GridPromulgationColumn3.Width = 123
        '
        'GridPromulgationColumn4
        '
        Me.GridPromulgationColumn4.AppearanceCell.Options.UseTextOptions = True
        Me.GridPromulgationColumn4.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridPromulgationColumn4.AppearanceHeader.Options.UseFont = True
        Me.GridPromulgationColumn4.AppearanceHeader.Options.UseTextOptions = True
        Me.GridPromulgationColumn4.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridPromulgationColumn4.Caption = "연락처"
        Me.GridPromulgationColumn4.FieldName = "Val4"
        Me.GridPromulgationColumn4.Name = "GridPromulgationColumn4"
        Me.GridPromulgationColumn4.OptionsColumn.AllowEdit = False
        Me.GridPromulgationColumn4.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridPromulgationColumn4.OptionsColumn.FixedWidth = True
        Me.GridPromulgationColumn4.OptionsColumn.ReadOnly = True
        Me.GridPromulgationColumn4.OptionsFilter.AllowFilter = False
        Me.GridPromulgationColumn4.Visible = True
        Me.GridPromulgationColumn4.VisibleIndex = 3
        Me.GridPromulgationColumn4.Width = 95
        '
        'GridPromulgationColumn5
        '
        Me.GridPromulgationColumn5.AppearanceCell.Options.UseTextOptions = True
        Me.GridPromulgationColumn5.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridPromulgationColumn5.AppearanceHeader.Options.UseFont = True
        Me.GridPromulgationColumn5.AppearanceHeader.Options.UseTextOptions = True
        Me.GridPromulgationColumn5.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridPromulgationColumn5.Caption = "삭제"
        Me.GridPromulgationColumn5.ColumnEdit = Me.GridPromulgationDelete
        Me.GridPromulgationColumn5.FieldName = "Val5"
        Me.GridPromulgationColumn5.Name = "GridPromulgationColumn5"
        Me.GridPromulgationColumn5.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridPromulgationColumn5.OptionsColumn.FixedWidth = True
        Me.GridPromulgationColumn5.OptionsColumn.ReadOnly = True
        Me.GridPromulgationColumn5.OptionsFilter.AllowFilter = False
        Me.GridPromulgationColumn5.Visible = True
        Me.GridPromulgationColumn5.VisibleIndex = 4
        Me.GridPromulgationColumn5.Width = 35
        '
        'GridPromulgationDelete
        '
        Me.GridPromulgationDelete.Appearance.Options.UseFont = True
        Me.GridPromulgationDelete.AppearanceDisabled.Options.UseFont = True
        Me.GridPromulgationDelete.AppearanceFocused.Options.UseFont = True
        Me.GridPromulgationDelete.AppearanceReadOnly.Options.UseFont = True
        Me.GridPromulgationDelete.AutoHeight = False
        Me.GridPromulgationDelete.Name = "GridPromulgationDelete"
        '
        'GridPromulgationColumn6
        '
        Me.GridPromulgationColumn6.Caption = "시행일"
        Me.GridPromulgationColumn6.FieldName = "Val6"
        Me.GridPromulgationColumn6.Name = "GridPromulgationColumn6"
        '
        'GridView1
        '
        Me.GridView1.GridControl = Me.GridPromulgation
        Me.GridView1.Name = "GridView1"
        '
        'PanelLawInfo
        '
        Me.PanelLawInfo.AutoSize = True
        Me.PanelLawInfo.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.PanelLawInfo.Controls.Add(Me.PanelLawInfo1)
        Me.PanelLawInfo.Controls.Add(Me.PanelLawInfo2)
        Me.PanelLawInfo.Controls.Add(Me.PanelLawInfo3)
        Me.PanelLawInfo.Controls.Add(Me.PanelLawInfo4)
        Me.PanelLawInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelLawInfo.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.PanelLawInfo.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.PanelLawInfo.Location = New System.Drawing.Point(3, 3)
        Me.PanelLawInfo.Margin = New System.Windows.Forms.Padding(1)
        Me.PanelLawInfo.Name = "PanelLawInfo"
        Me.PanelLawInfo.Size = New System.Drawing.Size(640, 100)
        Me.PanelLawInfo.TabIndex = 41
        '
        'PanelLawInfo1
        '
        Me.PanelLawInfo1.AutoSize = True
        Me.PanelLawInfo1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.PanelLawInfo1.Controls.Add(Me.LabelControl1)
        Me.PanelLawInfo1.Controls.Add(Me.TextLawName)
        Me.PanelLawInfo1.Controls.Add(Me.TextEdit1)
        Me.PanelLawInfo1.Location = New System.Drawing.Point(1, 1)
        Me.PanelLawInfo1.Margin = New System.Windows.Forms.Padding(1, 1, 1, 3)
        Me.PanelLawInfo1.Name = "PanelLawInfo1"
        Me.PanelLawInfo1.Size = New System.Drawing.Size(626, 40)
        Me.PanelLawInfo1.TabIndex = 26
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(3, 3)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(40, 14)
        Me.LabelControl1.TabIndex = 0
        Me.LabelControl1.Text = "공포법령"
        '
        'TextLawName
        '
        Me.TextLawName.Location = New System.Drawing.Point(53, 0)
        Me.TextLawName.Margin = New System.Windows.Forms.Padding(7, 0, 0, 0)
        Me.TextLawName.Name = "TextLawName"
        Me.TextLawName.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextLawName.Properties.Appearance.Options.UseFont = True
        Me.TextLawName.Properties.AppearanceDisabled.Options.UseFont = True
        Me.TextLawName.Properties.AppearanceFocused.Options.UseFont = True
        Me.TextLawName.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.TextLawName.Size = New System.Drawing.Size(573, 20)
        Me.TextLawName.TabIndex = 1
        '
        'TextEdit1
        '
        Me.TextEdit1.Location = New System.Drawing.Point(7, 20)
        Me.TextEdit1.Margin = New System.Windows.Forms.Padding(7, 0, 0, 0)
        Me.TextEdit1.Name = "TextEdit1"
        Me.TextEdit1.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextEdit1.Properties.Appearance.Options.UseFont = True
        Me.TextEdit1.Properties.AppearanceDisabled.Options.UseFont = True
        Me.TextEdit1.Properties.AppearanceFocused.Options.UseFont = True
        Me.TextEdit1.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.TextEdit1.Size = New System.Drawing.Size(573, 20)
        Me.TextEdit1.TabIndex = 2
        '
        'PanelLawInfo2
        '
        Me.PanelLawInfo2.AutoSize = True
        Me.PanelLawInfo2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.PanelLawInfo2.Controls.Add(Me.LabelControl2)
        Me.PanelLawInfo2.Controls.Add(Me.LabelControl3)
        Me.PanelLawInfo2.Controls.Add(Me.TextLawNo)
        Me.PanelLawInfo2.Controls.Add(Me.LabelControl4)
        Me.PanelLawInfo2.Controls.Add(Me.LabelControl5)
        Me.PanelLawInfo2.Controls.Add(Me.DateEdit1)
        Me.PanelLawInfo2.Controls.Add(Me.LabelControl6)
        Me.PanelLawInfo2.Controls.Add(Me.DateEdit2)
        Me.PanelLawInfo2.Controls.Add(Me.TextEdit2)
        Me.PanelLawInfo2.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.PanelLawInfo2.Location = New System.Drawing.Point(1, 45)
        Me.PanelLawInfo2.Margin = New System.Windows.Forms.Padding(1, 1, 1, 3)
        Me.PanelLawInfo2.Name = "PanelLawInfo2"
        Me.PanelLawInfo2.Size = New System.Drawing.Size(598, 42)
        Me.PanelLawInfo2.TabIndex = 43
        '
        'LabelControl2
        '
        Me.LabelControl2.Location = New System.Drawing.Point(3, 5)
        Me.LabelControl2.Margin = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(40, 14)
        Me.LabelControl2.TabIndex = 1
        Me.LabelControl2.Text = "공포번호"
        '
        'LabelControl3
        '
        Me.LabelControl3.Location = New System.Drawing.Point(53, 5)
        Me.LabelControl3.Margin = New System.Windows.Forms.Padding(7, 5, 3, 3)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(54, 14)
        Me.LabelControl3.TabIndex = 1
        Me.LabelControl3.Text = "대통령령 제"
        '
        'TextLawNo
        '
        Me.TextLawNo.Location = New System.Drawing.Point(110, 0)
        Me.TextLawNo.Margin = New System.Windows.Forms.Padding(0)
        Me.TextLawNo.Name = "TextLawNo"
        Me.TextLawNo.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextLawNo.Properties.Appearance.Options.UseFont = True
        Me.TextLawNo.Properties.Appearance.Options.UseTextOptions = True
        Me.TextLawNo.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.TextLawNo.Properties.AppearanceDisabled.Options.UseFont = True
        Me.TextLawNo.Properties.AppearanceFocused.Options.UseFont = True
        Me.TextLawNo.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.TextLawNo.Size = New System.Drawing.Size(147, 20)
        Me.TextLawNo.TabIndex = 2
        '
        'LabelControl4
        '
        Me.LabelControl4.Location = New System.Drawing.Point(260, 5)
        Me.LabelControl4.Margin = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.LabelControl4.Name = "LabelControl4"
        Me.LabelControl4.Size = New System.Drawing.Size(10, 14)
        Me.LabelControl4.TabIndex = 41
        Me.LabelControl4.Text = "호"
        '
        'LabelControl5
        '
        Me.LabelControl5.Location = New System.Drawing.Point(287, 5)
        Me.LabelControl5.Margin = New System.Windows.Forms.Padding(14, 5, 3, 3)
        Me.LabelControl5.Name = "LabelControl5"
        Me.LabelControl5.Size = New System.Drawing.Size(40, 14)
        Me.LabelControl5.TabIndex = 1
        Me.LabelControl5.Text = "공포일자"
        '
        'DateEdit1
        '
        Me.DateEdit1.EditValue = ""
        Me.DateEdit1.Location = New System.Drawing.Point(330, 0)
        Me.DateEdit1.Margin = New System.Windows.Forms.Padding(0)
        Me.DateEdit1.Name = "DateEdit1"
        Me.DateEdit1.Properties.Appearance.Options.UseTextOptions = True
        Me.DateEdit1.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.DateEdit1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, False, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject1, "", Nothing, Nothing, True)})
        Me.DateEdit1.Properties.Mask.EditMask = "yyyy. M. d."
        Me.DateEdit1.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.DateEdit1.Size = New System.Drawing.Size(106, 21)
        Me.DateEdit1.TabIndex = 45
        '
        'LabelControl6
        '
        Me.LabelControl6.Location = New System.Drawing.Point(449, 5)
        Me.LabelControl6.Margin = New System.Windows.Forms.Padding(13, 5, 3, 3)
        Me.LabelControl6.Name = "LabelControl6"
        Me.LabelControl6.Size = New System.Drawing.Size(40, 14)
        Me.LabelControl6.TabIndex = 1
        Me.LabelControl6.Text = "시행일자"
        '
        'DateEdit2
        '
        Me.DateEdit2.EditValue = ""
        Me.DateEdit2.Location = New System.Drawing.Point(492, 0)
        Me.DateEdit2.Margin = New System.Windows.Forms.Padding(0)
        Me.DateEdit2.Name = "DateEdit2"
        Me.DateEdit2.Properties.Appearance.Options.UseTextOptions = True
        Me.DateEdit2.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.DateEdit2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, False, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject2, "", Nothing, Nothing, True)})
        Me.DateEdit2.Properties.Mask.EditMask = "yyyy. M. d."
        Me.DateEdit2.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.DateEdit2.Size = New System.Drawing.Size(106, 21)
        Me.DateEdit2.TabIndex = 46
        '
        'TextEdit2
        '
        Me.TextEdit2.Location = New System.Drawing.Point(0, 22)
        Me.TextEdit2.Margin = New System.Windows.Forms.Padding(0)
        Me.TextEdit2.Name = "TextEdit2"
        Me.TextEdit2.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextEdit2.Properties.Appearance.Options.UseFont = True
        Me.TextEdit2.Properties.Appearance.Options.UseTextOptions = True
        Me.TextEdit2.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.TextEdit2.Properties.AppearanceDisabled.Options.UseFont = True
        Me.TextEdit2.Properties.AppearanceFocused.Options.UseFont = True
        Me.TextEdit2.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.TextEdit2.Size = New System.Drawing.Size(147, 20)
        Me.TextEdit2.TabIndex = 47
        '
        'PanelLawInfo3
        '
        Me.PanelLawInfo3.AutoSize = True
        Me.PanelLawInfo3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.PanelLawInfo3.Controls.Add(Me.FlowLayoutPanel5)
        Me.PanelLawInfo3.Location = New System.Drawing.Point(1, 91)
        Me.PanelLawInfo3.Margin = New System.Windows.Forms.Padding(1, 1, 1, 2)
        Me.PanelLawInfo3.Name = "PanelLawInfo3"
        Me.PanelLawInfo3.Size = New System.Drawing.Size(0, 0)
        Me.PanelLawInfo3.TabIndex = 47
        '
        'FlowLayoutPanel5
        '
        Me.FlowLayoutPanel5.AutoSize = True
        Me.FlowLayoutPanel5.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel5.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.FlowLayoutPanel5.Location = New System.Drawing.Point(0, 0)
        Me.FlowLayoutPanel5.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel5.Name = "FlowLayoutPanel5"
        Me.FlowLayoutPanel5.Size = New System.Drawing.Size(0, 0)
        Me.FlowLayoutPanel5.TabIndex = 50
        '
        'PanelLawInfo4
        '
        Me.PanelLawInfo4.AutoSize = True
        Me.PanelLawInfo4.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.PanelLawInfo4.Controls.Add(Me.btnPromulgationAdd)
        Me.PanelLawInfo4.Controls.Add(Me.FlowLayoutPanel2)
        Me.PanelLawInfo4.Dock = System.Windows.Forms.DockStyle.Right
        Me.PanelLawInfo4.Location = New System.Drawing.Point(629, 1)
        Me.PanelLawInfo4.Margin = New System.Windows.Forms.Padding(1, 1, 1, 3)
        Me.PanelLawInfo4.Name = "PanelLawInfo4"
        Me.PanelLawInfo4.Size = New System.Drawing.Size(53, 23)
        Me.PanelLawInfo4.TabIndex = 48
        '
        'btnPromulgationAdd
        '
        Me.btnPromulgationAdd.BackgroundImage = CType(resources.GetObject("btnPromulgationAdd.BackgroundImage"), System.Drawing.Image)
        Me.btnPromulgationAdd.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnPromulgationAdd.FlatAppearance.BorderSize = 0
        Me.btnPromulgationAdd.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnPromulgationAdd.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.btnPromulgationAdd.Location = New System.Drawing.Point(3, 0)
        Me.btnPromulgationAdd.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.btnPromulgationAdd.Name = "btnPromulgationAdd"
        Me.btnPromulgationAdd.Size = New System.Drawing.Size(50, 23)
        Me.btnPromulgationAdd.TabIndex = 48
        Me.btnPromulgationAdd.Text = "추가"
        Me.btnPromulgationAdd.UseVisualStyleBackColor = True
        '
        'FlowLayoutPanel2
        '
        Me.FlowLayoutPanel2.AutoSize = True
        Me.FlowLayoutPanel2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel2.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.FlowLayoutPanel2.Location = New System.Drawing.Point(53, 0)
        Me.FlowLayoutPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        Me.FlowLayoutPanel2.Size = New System.Drawing.Size(0, 0)
        Me.FlowLayoutPanel2.TabIndex = 50
        '
        'frmPromulgationInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(654, 495)
        Me.Controls.Add(Me.TabControl)
        Me.Controls.Add(Me.PanelBottom)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPromulgationInfo"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "공포 및 연결정보"
        CType(Me.GridLinkageLink, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelBottom.ResumeLayout(False)
        Me.PanelBottom.PerformLayout()
        CType(Me.ChkExcept.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowBtnGrp.ResumeLayout(False)
        Me.FlowBtnGrp.PerformLayout()
        Me.TabHistory.ResumeLayout(False)
        CType(Me.GridHistory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridHistoryView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabLinkage.ResumeLayout(False)
        Me.TabLinkage.PerformLayout()
        CType(Me.GridLinkage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridLinkageView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridLinkageDelete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemHyperLinkEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanel3.ResumeLayout(False)
        Me.FlowLayoutPanel8.ResumeLayout(False)
        Me.FlowLayoutPanel8.PerformLayout()
        Me.TabControl.ResumeLayout(False)
        Me.TabPromulgation.ResumeLayout(False)
        Me.TabPromulgation.PerformLayout()
        CType(Me.GridPromulgation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridPromulgationView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridPromulgationDelete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelLawInfo.ResumeLayout(False)
        Me.PanelLawInfo.PerformLayout()
        Me.PanelLawInfo1.ResumeLayout(False)
        Me.PanelLawInfo1.PerformLayout()
        CType(Me.TextLawName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelLawInfo2.ResumeLayout(False)
        Me.PanelLawInfo2.PerformLayout()
        CType(Me.TextLawNo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DateEdit1.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DateEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DateEdit2.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DateEdit2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEdit2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelLawInfo3.ResumeLayout(False)
        Me.PanelLawInfo3.PerformLayout()
        Me.PanelLawInfo4.ResumeLayout(False)
        Me.PanelLawInfo4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
