<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLawListServer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLawListServer))
        Me.gd_lawServerList = New DevExpress.XtraGrid.GridControl()
        Me.GridView2 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.cnt = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.LS_NM_KO = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.UP_LS_KND_CD_NM = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemMemoEdit5 = New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit()
        Me.LS_KND_CD_NM = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemMemoEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit()
        Me.RR_FR_CD_NM = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ASND_OFI_CD_NM = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemMemoEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit()
        Me.ASND_DPT_CD_NM = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.MGR_USR_NM = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemMemoEdit3 = New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit()
        Me.CPT_OFL_USR_NM = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.LB_PRC_STS_CD_NM = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemMemoEdit4 = New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit()
        Me.MGT_DT = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_ls_id = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_anc_no = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_ef_yd = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemCheckEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.RepositoryItemPopupContainerEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemPopupContainerEdit()
        Me.RepositoryItemHyperLinkEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit()
        Me.RepositoryItemButtonEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.RepositoryItemRadioGroup1 = New DevExpress.XtraEditors.Repository.RepositoryItemRadioGroup()
        Me.RepositoryItemHyperLinkEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit()
        Me.RepositoryItemCheckEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.RepositoryItemCheckEdit3 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.RepositoryItemCheckEdit4 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.btnSearch = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.gd_lawList = New DevExpress.XtraGrid.GridControl()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.promulgationNumber = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.promulgationDate = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.EF_YD = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn2 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.lawShow = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemHyperLinkEdit3 = New DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit()
        Me.lawDelete = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemHyperLinkEdit4 = New DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit()
        Me.RepositoryItemCheckEdit5 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.RepositoryItemPopupContainerEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemPopupContainerEdit()
        Me.RepositoryItemButtonEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.RepositoryItemRadioGroup2 = New DevExpress.XtraEditors.Repository.RepositoryItemRadioGroup()
        Me.RepositoryItemCheckEdit6 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.RepositoryItemCheckEdit7 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.RepositoryItemCheckEdit8 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        CType(Me.gd_lawServerList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemMemoEdit5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemMemoEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemMemoEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemMemoEdit3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemMemoEdit4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemPopupContainerEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemHyperLinkEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemButtonEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemRadioGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemHyperLinkEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gd_lawList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemHyperLinkEdit3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemHyperLinkEdit4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemPopupContainerEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemButtonEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemRadioGroup2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gd_lawServerList
        '
        Me.gd_lawServerList.EmbeddedNavigator.Appearance.Options.UseFont = True
        Me.gd_lawServerList.EmbeddedNavigator.Margin = New System.Windows.Forms.Padding(2)
        Me.gd_lawServerList.Location = New System.Drawing.Point(4, 3)
        Me.gd_lawServerList.MainView = Me.GridView2
        Me.gd_lawServerList.Name = "gd_lawServerList"
        Me.gd_lawServerList.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemCheckEdit1, Me.RepositoryItemPopupContainerEdit1, Me.RepositoryItemHyperLinkEdit1, Me.RepositoryItemButtonEdit1, Me.RepositoryItemRadioGroup1, Me.RepositoryItemHyperLinkEdit2, Me.RepositoryItemCheckEdit2, Me.RepositoryItemCheckEdit3, Me.RepositoryItemCheckEdit4, Me.RepositoryItemMemoEdit1, Me.RepositoryItemMemoEdit2, Me.RepositoryItemMemoEdit3, Me.RepositoryItemMemoEdit4, Me.RepositoryItemMemoEdit5})
        Me.gd_lawServerList.Size = New System.Drawing.Size(1149, 321)
        Me.gd_lawServerList.TabIndex = 45
        Me.gd_lawServerList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView2})
        '
        'GridView2
        '
        Me.GridView2.Appearance.HeaderPanel.BackColor = System.Drawing.Color.LightSkyBlue
        Me.GridView2.Appearance.HeaderPanel.Options.UseBackColor = True
        Me.GridView2.ColumnPanelRowHeight = 30
        Me.GridView2.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.cnt, Me.LS_NM_KO, Me.UP_LS_KND_CD_NM, Me.LS_KND_CD_NM, Me.RR_FR_CD_NM, Me.ASND_OFI_CD_NM, Me.ASND_DPT_CD_NM, Me.MGR_USR_NM, Me.CPT_OFL_USR_NM, Me.LB_PRC_STS_CD_NM, Me.MGT_DT, Me.col_ls_id, Me.col_anc_no, Me.col_ef_yd})
        Me.GridView2.GridControl = Me.gd_lawServerList
        Me.GridView2.Name = "GridView2"
        Me.GridView2.OptionsView.RowAutoHeight = True
        Me.GridView2.OptionsView.ShowGroupPanel = False
        '
        'cnt
        '
        Me.cnt.AppearanceCell.Options.UseTextOptions = True
        Me.cnt.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.cnt.AppearanceHeader.Options.UseTextOptions = True
        Me.cnt.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.cnt.Caption = "번호"
        Me.cnt.FieldName = "cnt"
        Me.cnt.MaxWidth = 40
        Me.cnt.MinWidth = 40
        Me.cnt.Name = "cnt"
        Me.cnt.OptionsColumn.AllowEdit = False
        Me.cnt.OptionsColumn.ReadOnly = True
        Me.cnt.Visible = True
        Me.cnt.VisibleIndex = 0
        Me.cnt.Width = 40
        '
        'LS_NM_KO
        '
        Me.LS_NM_KO.AppearanceCell.Options.UseTextOptions = True
        Me.LS_NM_KO.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.LS_NM_KO.AppearanceHeader.Options.UseTextOptions = True
        Me.LS_NM_KO.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LS_NM_KO.Caption = "법령명"
        Me.LS_NM_KO.FieldName = "LS_NM_KO"
        Me.LS_NM_KO.MinWidth = 10
        Me.LS_NM_KO.Name = "LS_NM_KO"
        Me.LS_NM_KO.OptionsColumn.AllowEdit = False
        Me.LS_NM_KO.OptionsColumn.ReadOnly = True
        Me.LS_NM_KO.Visible = True
        Me.LS_NM_KO.VisibleIndex = 1
        Me.LS_NM_KO.Width = 580
        '
        'UP_LS_KND_CD_NM
        '
        Me.UP_LS_KND_CD_NM.AppearanceCell.Options.UseTextOptions = True
        Me.UP_LS_KND_CD_NM.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.UP_LS_KND_CD_NM.AppearanceHeader.Options.UseTextOptions = True
        Me.UP_LS_KND_CD_NM.AppearanceHeader.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.UP_LS_KND_CD_NM.Caption = "          법령종류           (제ㆍ개정구분)"
        Me.UP_LS_KND_CD_NM.ColumnEdit = Me.RepositoryItemMemoEdit5
        Me.UP_LS_KND_CD_NM.FieldName = "UP_LS_KND_CD_NM"
        Me.UP_LS_KND_CD_NM.MaxWidth = 140
        Me.UP_LS_KND_CD_NM.MinWidth = 10
        Me.UP_LS_KND_CD_NM.Name = "UP_LS_KND_CD_NM"
        Me.UP_LS_KND_CD_NM.OptionsColumn.AllowEdit = False
        Me.UP_LS_KND_CD_NM.OptionsColumn.ReadOnly = True
        Me.UP_LS_KND_CD_NM.Visible = True
        Me.UP_LS_KND_CD_NM.VisibleIndex = 2
        Me.UP_LS_KND_CD_NM.Width = 140
        '
        'RepositoryItemMemoEdit5
        '
        Me.RepositoryItemMemoEdit5.Name = "RepositoryItemMemoEdit5"
        '
        'LS_KND_CD_NM
        '
        Me.LS_KND_CD_NM.AppearanceCell.Options.UseTextOptions = True
        Me.LS_KND_CD_NM.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LS_KND_CD_NM.AppearanceHeader.Options.UseTextOptions = True
        Me.LS_KND_CD_NM.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LS_KND_CD_NM.Caption = "법령종류"
        Me.LS_KND_CD_NM.ColumnEdit = Me.RepositoryItemMemoEdit1
        Me.LS_KND_CD_NM.FieldName = "LS_KND_CD_NM"
        Me.LS_KND_CD_NM.MaxWidth = 100
        Me.LS_KND_CD_NM.MinWidth = 100
        Me.LS_KND_CD_NM.Name = "LS_KND_CD_NM"
        Me.LS_KND_CD_NM.OptionsColumn.AllowEdit = False
        Me.LS_KND_CD_NM.OptionsColumn.ReadOnly = True
        Me.LS_KND_CD_NM.Width = 100
        '
        'RepositoryItemMemoEdit1
        '
        Me.RepositoryItemMemoEdit1.Name = "RepositoryItemMemoEdit1"
        '
        'RR_FR_CD_NM
        '
        Me.RR_FR_CD_NM.AppearanceCell.Options.UseTextOptions = True
        Me.RR_FR_CD_NM.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.RR_FR_CD_NM.AppearanceHeader.Options.UseTextOptions = True
        Me.RR_FR_CD_NM.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.RR_FR_CD_NM.Caption = "제개정구분"
        Me.RR_FR_CD_NM.FieldName = "RR_FR_CD_NM"
        Me.RR_FR_CD_NM.MaxWidth = 80
        Me.RR_FR_CD_NM.MinWidth = 80
        Me.RR_FR_CD_NM.Name = "RR_FR_CD_NM"
        Me.RR_FR_CD_NM.OptionsColumn.AllowEdit = False
        Me.RR_FR_CD_NM.OptionsColumn.ReadOnly = True
        Me.RR_FR_CD_NM.Width = 80
        '
        'ASND_OFI_CD_NM
        '
        Me.ASND_OFI_CD_NM.AppearanceCell.Options.UseTextOptions = True
        Me.ASND_OFI_CD_NM.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.ASND_OFI_CD_NM.AppearanceHeader.Options.UseTextOptions = True
        Me.ASND_OFI_CD_NM.AppearanceHeader.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.ASND_OFI_CD_NM.Caption = "           소관부처              (부서명)"
        Me.ASND_OFI_CD_NM.ColumnEdit = Me.RepositoryItemMemoEdit2
        Me.ASND_OFI_CD_NM.FieldName = "ASND_OFI_CD_NM"
        Me.ASND_OFI_CD_NM.MaxWidth = 140
        Me.ASND_OFI_CD_NM.MinWidth = 10
        Me.ASND_OFI_CD_NM.Name = "ASND_OFI_CD_NM"
        Me.ASND_OFI_CD_NM.OptionsColumn.AllowEdit = False
        Me.ASND_OFI_CD_NM.OptionsColumn.ReadOnly = True
        Me.ASND_OFI_CD_NM.Visible = True
        Me.ASND_OFI_CD_NM.VisibleIndex = 3
        Me.ASND_OFI_CD_NM.Width = 140
        '
        'RepositoryItemMemoEdit2
        '
        Me.RepositoryItemMemoEdit2.Name = "RepositoryItemMemoEdit2"
        '
        'ASND_DPT_CD_NM
        '
        Me.ASND_DPT_CD_NM.AppearanceCell.Options.UseTextOptions = True
        Me.ASND_DPT_CD_NM.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.ASND_DPT_CD_NM.AppearanceHeader.Options.UseTextOptions = True
        Me.ASND_DPT_CD_NM.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.ASND_DPT_CD_NM.Caption = "부서명"
        Me.ASND_DPT_CD_NM.FieldName = "ASND_DPT_CD_NM"
        Me.ASND_DPT_CD_NM.MaxWidth = 100
        Me.ASND_DPT_CD_NM.MinWidth = 100
        Me.ASND_DPT_CD_NM.Name = "ASND_DPT_CD_NM"
        Me.ASND_DPT_CD_NM.OptionsColumn.AllowEdit = False
        Me.ASND_DPT_CD_NM.OptionsColumn.ReadOnly = True
        Me.ASND_DPT_CD_NM.Width = 100
        '
        'MGR_USR_NM
        '
        Me.MGR_USR_NM.AppearanceCell.Options.UseTextOptions = True
        Me.MGR_USR_NM.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.MGR_USR_NM.AppearanceCell.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.MGR_USR_NM.AppearanceHeader.Options.UseTextOptions = True
        Me.MGR_USR_NM.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.MGR_USR_NM.Caption = "입안자"
        Me.MGR_USR_NM.ColumnEdit = Me.RepositoryItemMemoEdit3
        Me.MGR_USR_NM.FieldName = "MGR_USR_NM"
        Me.MGR_USR_NM.MaxWidth = 80
        Me.MGR_USR_NM.MinWidth = 10
        Me.MGR_USR_NM.Name = "MGR_USR_NM"
        Me.MGR_USR_NM.OptionsColumn.AllowEdit = False
        Me.MGR_USR_NM.OptionsColumn.ReadOnly = True
        Me.MGR_USR_NM.Visible = True
        Me.MGR_USR_NM.VisibleIndex = 4
        Me.MGR_USR_NM.Width = 80
        '
        'RepositoryItemMemoEdit3
        '
        Me.RepositoryItemMemoEdit3.Name = "RepositoryItemMemoEdit3"
        '
        'CPT_OFL_USR_NM
        '
        Me.CPT_OFL_USR_NM.AppearanceCell.Options.UseTextOptions = True
        Me.CPT_OFL_USR_NM.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.CPT_OFL_USR_NM.AppearanceHeader.Options.UseTextOptions = True
        Me.CPT_OFL_USR_NM.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.CPT_OFL_USR_NM.Caption = "심사자"
        Me.CPT_OFL_USR_NM.FieldName = "CPT_OFL_USR_NM"
        Me.CPT_OFL_USR_NM.MaxWidth = 80
        Me.CPT_OFL_USR_NM.MinWidth = 80
        Me.CPT_OFL_USR_NM.Name = "CPT_OFL_USR_NM"
        Me.CPT_OFL_USR_NM.OptionsColumn.AllowEdit = False
        Me.CPT_OFL_USR_NM.OptionsColumn.ReadOnly = True
        Me.CPT_OFL_USR_NM.Width = 80
        '
        'LB_PRC_STS_CD_NM
        '
        Me.LB_PRC_STS_CD_NM.AppearanceCell.Options.UseTextOptions = True
        Me.LB_PRC_STS_CD_NM.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LB_PRC_STS_CD_NM.AppearanceHeader.Options.UseTextOptions = True
        Me.LB_PRC_STS_CD_NM.AppearanceHeader.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.LB_PRC_STS_CD_NM.Caption = "           추진현황             (추진일자)"
        Me.LB_PRC_STS_CD_NM.ColumnEdit = Me.RepositoryItemMemoEdit4
        Me.LB_PRC_STS_CD_NM.FieldName = "LB_PRC_STS_CD_NM"
        Me.LB_PRC_STS_CD_NM.MaxWidth = 150
        Me.LB_PRC_STS_CD_NM.MinWidth = 10
        Me.LB_PRC_STS_CD_NM.Name = "LB_PRC_STS_CD_NM"
        Me.LB_PRC_STS_CD_NM.OptionsColumn.AllowEdit = False
        Me.LB_PRC_STS_CD_NM.OptionsColumn.ReadOnly = True
        Me.LB_PRC_STS_CD_NM.Visible = True
        Me.LB_PRC_STS_CD_NM.VisibleIndex = 5
        Me.LB_PRC_STS_CD_NM.Width = 150
        '
        'RepositoryItemMemoEdit4
        '
        Me.RepositoryItemMemoEdit4.Name = "RepositoryItemMemoEdit4"
        '
        'MGT_DT
        '
        Me.MGT_DT.AppearanceCell.Options.UseTextOptions = True
        Me.MGT_DT.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.MGT_DT.AppearanceHeader.Options.UseTextOptions = True
        Me.MGT_DT.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.MGT_DT.Caption = "추진일자"
        Me.MGT_DT.FieldName = "MGT_DT"
        Me.MGT_DT.MaxWidth = 80
        Me.MGT_DT.MinWidth = 80
        Me.MGT_DT.Name = "MGT_DT"
        Me.MGT_DT.OptionsColumn.AllowEdit = False
        Me.MGT_DT.OptionsColumn.ReadOnly = True
        Me.MGT_DT.Width = 80
        '
        'col_ls_id
        '
        Me.col_ls_id.Caption = "col_ls_id"
        Me.col_ls_id.Name = "col_ls_id"
        '
        'col_anc_no
        '
        Me.col_anc_no.Caption = "col_anc_no"
        Me.col_anc_no.Name = "col_anc_no"
        '
        'col_ef_yd
        '
        Me.col_ef_yd.Caption = "col_ef_yd"
        Me.col_ef_yd.Name = "col_ef_yd"
        '
        'RepositoryItemCheckEdit1
        '
        Me.RepositoryItemCheckEdit1.AutoHeight = False
        Me.RepositoryItemCheckEdit1.Name = "RepositoryItemCheckEdit1"
        Me.RepositoryItemCheckEdit1.ValueChecked = False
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
        'RepositoryItemCheckEdit3
        '
        Me.RepositoryItemCheckEdit3.AutoHeight = False
        Me.RepositoryItemCheckEdit3.Name = "RepositoryItemCheckEdit3"
        '
        'RepositoryItemCheckEdit4
        '
        Me.RepositoryItemCheckEdit4.AutoHeight = False
        Me.RepositoryItemCheckEdit4.Name = "RepositoryItemCheckEdit4"
        '
        'btnSearch
        '
        Me.btnSearch.BackgroundImage = CType(resources.GetObject("btnSearch.BackgroundImage"), System.Drawing.Image)
        Me.btnSearch.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnSearch.FlatAppearance.BorderSize = 0
        Me.btnSearch.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSearch.Location = New System.Drawing.Point(1076, 328)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(77, 24)
        Me.btnSearch.TabIndex = 46
        Me.btnSearch.Text = "불러오기"
        Me.btnSearch.UseVisualStyleBackColor = False
        '
        'gd_lawList
        '
        Me.gd_lawList.EmbeddedNavigator.Appearance.Options.UseFont = True
        Me.gd_lawList.EmbeddedNavigator.Margin = New System.Windows.Forms.Padding(2)
        Me.gd_lawList.Location = New System.Drawing.Point(0, 466)
        Me.gd_lawList.LookAndFeel.SkinName = "Blue"
        Me.gd_lawList.LookAndFeel.UseDefaultLookAndFeel = False
        Me.gd_lawList.MainView = Me.GridView1
        Me.gd_lawList.Name = "gd_lawList"
        Me.gd_lawList.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemCheckEdit5, Me.RepositoryItemPopupContainerEdit2, Me.RepositoryItemHyperLinkEdit3, Me.RepositoryItemButtonEdit2, Me.RepositoryItemRadioGroup2, Me.RepositoryItemHyperLinkEdit4, Me.RepositoryItemCheckEdit6, Me.RepositoryItemCheckEdit7, Me.RepositoryItemCheckEdit8})
        Me.gd_lawList.Size = New System.Drawing.Size(637, 137)
        Me.gd_lawList.TabIndex = 47
        Me.gd_lawList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView1})
        Me.gd_lawList.Visible = False
        '
        'GridView1
        '
        Me.GridView1.Appearance.HeaderPanel.BackColor = System.Drawing.Color.LightSkyBlue
        Me.GridView1.Appearance.HeaderPanel.Options.UseBackColor = True
        Me.GridView1.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn1, Me.promulgationNumber, Me.promulgationDate, Me.EF_YD, Me.GridColumn2, Me.lawShow, Me.lawDelete})
        Me.GridView1.GridControl = Me.gd_lawList
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsView.ShowGroupPanel = False
        '
        'GridColumn1
        '
        Me.GridColumn1.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumn1.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.GridColumn1.AppearanceHeader.Options.UseTextOptions = True
        Me.GridColumn1.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn1.Caption = "법령명"
        Me.GridColumn1.FieldName = "lawTitle"
        Me.GridColumn1.MinWidth = 225
        Me.GridColumn1.Name = "GridColumn1"
        Me.GridColumn1.OptionsColumn.AllowEdit = False
        Me.GridColumn1.OptionsColumn.ReadOnly = True
        Me.GridColumn1.Visible = True
        Me.GridColumn1.VisibleIndex = 0
        Me.GridColumn1.Width = 225
        '
        'promulgationNumber
        '
        Me.promulgationNumber.AppearanceCell.Options.UseTextOptions = True
        Me.promulgationNumber.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.promulgationNumber.AppearanceHeader.Options.UseTextOptions = True
        Me.promulgationNumber.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.promulgationNumber.Caption = "공포번호"
        Me.promulgationNumber.FieldName = "promulgationNumber"
        Me.promulgationNumber.MinWidth = 65
        Me.promulgationNumber.Name = "promulgationNumber"
        Me.promulgationNumber.OptionsColumn.AllowEdit = False
        Me.promulgationNumber.OptionsColumn.ReadOnly = True
        Me.promulgationNumber.Visible = True
        Me.promulgationNumber.VisibleIndex = 1
        Me.promulgationNumber.Width = 65
        '
        'promulgationDate
        '
        Me.promulgationDate.AppearanceCell.Options.UseTextOptions = True
        Me.promulgationDate.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.promulgationDate.AppearanceHeader.Options.UseTextOptions = True
        Me.promulgationDate.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.promulgationDate.Caption = "공포일자"
        Me.promulgationDate.FieldName = "promulgationDate"
        Me.promulgationDate.MinWidth = 80
        Me.promulgationDate.Name = "promulgationDate"
        Me.promulgationDate.OptionsColumn.AllowEdit = False
        Me.promulgationDate.OptionsColumn.ReadOnly = True
        Me.promulgationDate.Visible = True
        Me.promulgationDate.VisibleIndex = 2
        Me.promulgationDate.Width = 80
        '
        'EF_YD
        '
        Me.EF_YD.AppearanceCell.Options.UseTextOptions = True
        Me.EF_YD.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.EF_YD.AppearanceHeader.Options.UseTextOptions = True
        Me.EF_YD.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.EF_YD.Caption = "시행일자"
        Me.EF_YD.FieldName = "EF_YD"
        Me.EF_YD.MinWidth = 80
        Me.EF_YD.Name = "EF_YD"
        Me.EF_YD.OptionsColumn.AllowEdit = False
        Me.EF_YD.OptionsColumn.ReadOnly = True
        Me.EF_YD.Visible = True
        Me.EF_YD.VisibleIndex = 3
        Me.EF_YD.Width = 80
        '
        'GridColumn2
        '
        Me.GridColumn2.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumn2.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn2.AppearanceHeader.Options.UseTextOptions = True
        Me.GridColumn2.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn2.Caption = "입법구분"
        Me.GridColumn2.FieldName = "type"
        Me.GridColumn2.MinWidth = 60
        Me.GridColumn2.Name = "GridColumn2"
        Me.GridColumn2.OptionsColumn.AllowEdit = False
        Me.GridColumn2.OptionsColumn.ReadOnly = True
        Me.GridColumn2.Visible = True
        Me.GridColumn2.VisibleIndex = 4
        Me.GridColumn2.Width = 60
        '
        'lawShow
        '
        Me.lawShow.AppearanceCell.Options.UseTextOptions = True
        Me.lawShow.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lawShow.AppearanceHeader.Options.UseTextOptions = True
        Me.lawShow.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lawShow.Caption = "법령"
        Me.lawShow.ColumnEdit = Me.RepositoryItemHyperLinkEdit3
        Me.lawShow.FieldName = "lawShow"
        Me.lawShow.MinWidth = 45
        Me.lawShow.Name = "lawShow"
        Me.lawShow.OptionsColumn.AllowEdit = False
        Me.lawShow.OptionsColumn.ReadOnly = True
        Me.lawShow.Visible = True
        Me.lawShow.VisibleIndex = 5
        Me.lawShow.Width = 45
        '
        'RepositoryItemHyperLinkEdit3
        '
        Me.RepositoryItemHyperLinkEdit3.AutoHeight = False
        Me.RepositoryItemHyperLinkEdit3.Caption = "보기"
        Me.RepositoryItemHyperLinkEdit3.Name = "RepositoryItemHyperLinkEdit3"
        Me.RepositoryItemHyperLinkEdit3.NullText = "보기"
        Me.RepositoryItemHyperLinkEdit3.SingleClick = True
        '
        'lawDelete
        '
        Me.lawDelete.AppearanceCell.Options.UseTextOptions = True
        Me.lawDelete.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lawDelete.AppearanceHeader.Options.UseTextOptions = True
        Me.lawDelete.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lawDelete.Caption = "삭제"
        Me.lawDelete.ColumnEdit = Me.RepositoryItemHyperLinkEdit4
        Me.lawDelete.FieldName = "lawDelete"
        Me.lawDelete.MinWidth = 45
        Me.lawDelete.Name = "lawDelete"
        Me.lawDelete.OptionsColumn.AllowEdit = False
        Me.lawDelete.OptionsColumn.ReadOnly = True
        Me.lawDelete.Visible = True
        Me.lawDelete.VisibleIndex = 6
        Me.lawDelete.Width = 45
        '
        'RepositoryItemHyperLinkEdit4
        '
        Me.RepositoryItemHyperLinkEdit4.AutoHeight = False
        Me.RepositoryItemHyperLinkEdit4.Caption = "삭제"
        Me.RepositoryItemHyperLinkEdit4.Name = "RepositoryItemHyperLinkEdit4"
        Me.RepositoryItemHyperLinkEdit4.NullText = "삭제"
        Me.RepositoryItemHyperLinkEdit4.SingleClick = True
        '
        'RepositoryItemCheckEdit5
        '
        Me.RepositoryItemCheckEdit5.AutoHeight = False
        Me.RepositoryItemCheckEdit5.Name = "RepositoryItemCheckEdit5"
        Me.RepositoryItemCheckEdit5.ValueChecked = False
        '
        'RepositoryItemPopupContainerEdit2
        '
        Me.RepositoryItemPopupContainerEdit2.AutoHeight = False
        Me.RepositoryItemPopupContainerEdit2.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemPopupContainerEdit2.Name = "RepositoryItemPopupContainerEdit2"
        '
        'RepositoryItemButtonEdit2
        '
        Me.RepositoryItemButtonEdit2.AutoHeight = False
        Me.RepositoryItemButtonEdit2.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.RepositoryItemButtonEdit2.Name = "RepositoryItemButtonEdit2"
        Me.RepositoryItemButtonEdit2.NullText = "삭제"
        '
        'RepositoryItemRadioGroup2
        '
        Me.RepositoryItemRadioGroup2.Name = "RepositoryItemRadioGroup2"
        '
        'RepositoryItemCheckEdit6
        '
        Me.RepositoryItemCheckEdit6.AutoHeight = False
        Me.RepositoryItemCheckEdit6.EditFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.RepositoryItemCheckEdit6.Name = "RepositoryItemCheckEdit6"
        '
        'RepositoryItemCheckEdit7
        '
        Me.RepositoryItemCheckEdit7.AutoHeight = False
        Me.RepositoryItemCheckEdit7.Name = "RepositoryItemCheckEdit7"
        '
        'RepositoryItemCheckEdit8
        '
        Me.RepositoryItemCheckEdit8.AutoHeight = False
        Me.RepositoryItemCheckEdit8.Name = "RepositoryItemCheckEdit8"
        '
        'frmLawListServer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1157, 356)
        Me.Controls.Add(Me.gd_lawList)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.gd_lawServerList)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLawListServer"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "서버에서 불러오기"
        CType(Me.gd_lawServerList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemMemoEdit5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemMemoEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemMemoEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemMemoEdit3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemMemoEdit4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemPopupContainerEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemHyperLinkEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemButtonEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemRadioGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemHyperLinkEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gd_lawList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemHyperLinkEdit3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemHyperLinkEdit4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemPopupContainerEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemButtonEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemRadioGroup2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gd_lawServerList As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView2 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents cnt As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LS_NM_KO As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents UP_LS_KND_CD_NM As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RR_FR_CD_NM As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemCheckEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents RepositoryItemPopupContainerEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemPopupContainerEdit
    Friend WithEvents RepositoryItemHyperLinkEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit
    Friend WithEvents RepositoryItemButtonEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents RepositoryItemRadioGroup1 As DevExpress.XtraEditors.Repository.RepositoryItemRadioGroup
    Friend WithEvents RepositoryItemHyperLinkEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit
    Friend WithEvents RepositoryItemCheckEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents RepositoryItemCheckEdit3 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents RepositoryItemCheckEdit4 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents btnSearch As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents LS_KND_CD_NM As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents gd_lawList As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridColumn1 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents promulgationNumber As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents promulgationDate As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents EF_YD As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn2 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents lawShow As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemHyperLinkEdit3 As DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit
    Friend WithEvents lawDelete As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemHyperLinkEdit4 As DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit
    Friend WithEvents RepositoryItemCheckEdit5 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents RepositoryItemPopupContainerEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemPopupContainerEdit
    Friend WithEvents RepositoryItemButtonEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents RepositoryItemRadioGroup2 As DevExpress.XtraEditors.Repository.RepositoryItemRadioGroup
    Friend WithEvents RepositoryItemCheckEdit6 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents RepositoryItemCheckEdit7 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents RepositoryItemCheckEdit8 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents ASND_OFI_CD_NM As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ASND_DPT_CD_NM As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents MGR_USR_NM As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CPT_OFL_USR_NM As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LB_PRC_STS_CD_NM As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents MGT_DT As DevExpress.XtraGrid.Columns.GridColumn

    Friend WithEvents col_ls_id As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents col_anc_no As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents col_ef_yd As DevExpress.XtraGrid.Columns.GridColumn

    Friend WithEvents RepositoryItemMemoEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
    Friend WithEvents RepositoryItemMemoEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
    Friend WithEvents RepositoryItemMemoEdit3 As DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
    Friend WithEvents RepositoryItemMemoEdit4 As DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
    Friend WithEvents RepositoryItemMemoEdit5 As DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
End Class
