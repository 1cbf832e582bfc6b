<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReferenceInfoViewPop
    Inherits DevExpress.XtraEditors.XtraForm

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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReferenceInfoViewPop))
        Me.tabRelLawDoc = New DevExpress.XtraTab.XtraTabPage()
        Me.pnl_jomunSearch = New DevExpress.XtraEditors.PanelControl()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.PanelControl3 = New DevExpress.XtraEditors.PanelControl()
        Me.PanelControl2 = New DevExpress.XtraEditors.PanelControl()
        Me.hwpView_relLaw_FormFix = New LawEditor.FrameWork.HwpControl.LEHwpEdit()
        Me.cmb_relLawDeptList = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.tabLmSts = New DevExpress.XtraTab.XtraTabPage()
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl()
        Me.pnl_titleSearchContent = New DevExpress.XtraEditors.PanelControl()
        Me.hwpView_lmSts_FormFix = New LawEditor.FrameWork.HwpControl.LEHwpEdit()
        Me.tab_selectRelLaw = New DevExpress.XtraTab.XtraTabControl()
        Me.RepositoryItemHyperLinkEdit6 = New DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit()
        Me.folder = New System.Windows.Forms.FolderBrowserDialog()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.btn_print = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.btn_save = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.btn_close = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.cb_doNotShow = New System.Windows.Forms.CheckBox()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.tabRelLawDoc.SuspendLayout()
        CType(Me.pnl_jomunSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl_jomunSearch.SuspendLayout()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.PanelControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl2.SuspendLayout()
        CType(Me.cmb_relLawDeptList.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabLmSts.SuspendLayout()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl1.SuspendLayout()
        CType(Me.pnl_titleSearchContent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl_titleSearchContent.SuspendLayout()
        CType(Me.tab_selectRelLaw, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab_selectRelLaw.SuspendLayout()
        CType(Me.RepositoryItemHyperLinkEdit6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabRelLawDoc
        '
        Me.tabRelLawDoc.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.tabRelLawDoc.Controls.Add(Me.pnl_jomunSearch)
        Me.tabRelLawDoc.Name = "tabRelLawDoc"
        Me.tabRelLawDoc.Size = New System.Drawing.Size(974, 730)
        Me.tabRelLawDoc.Text = "  연관법령  "
        '
        'pnl_jomunSearch
        '
        Me.pnl_jomunSearch.Appearance.BackColor = System.Drawing.Color.FromArgb(237, 237, 237)
        Me.pnl_jomunSearch.Appearance.Options.UseBackColor = True
        Me.pnl_jomunSearch.Appearance.Options.UseFont = True
        Me.pnl_jomunSearch.AutoSize = True
        Me.pnl_jomunSearch.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnl_jomunSearch.Controls.Add(Me.LayoutControl1)
        Me.pnl_jomunSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl_jomunSearch.Location = New System.Drawing.Point(0, 0)
        Me.pnl_jomunSearch.LookAndFeel.UseDefaultLookAndFeel = False
        Me.pnl_jomunSearch.Name = "pnl_jomunSearch"
        Me.pnl_jomunSearch.Size = New System.Drawing.Size(974, 730)
        Me.pnl_jomunSearch.TabIndex = 65
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.PanelControl3)
        Me.LayoutControl1.Controls.Add(Me.PanelControl2)
        Me.LayoutControl1.Controls.Add(Me.cmb_relLawDeptList)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(974, 730)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'PanelControl3
        '
        Me.PanelControl3.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl3.Location = New System.Drawing.Point(2, 698)
        Me.PanelControl3.Name = "PanelControl3"
        Me.PanelControl3.Size = New System.Drawing.Size(970, 30)
        Me.PanelControl3.TabIndex = 72
        '
        'PanelControl2
        '
        Me.PanelControl2.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl2.Controls.Add(Me.hwpView_relLaw_FormFix)
        Me.PanelControl2.Location = New System.Drawing.Point(0, 34)
        Me.PanelControl2.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.PanelControl2.Name = "PanelControl2"
        Me.PanelControl2.Size = New System.Drawing.Size(974, 662)
        Me.PanelControl2.TabIndex = 71
        '
        'hwpView_relLaw_FormFix
        '
        Me.hwpView_relLaw_FormFix.Dock = System.Windows.Forms.DockStyle.Fill
        Me.hwpView_relLaw_FormFix.Location = New System.Drawing.Point(0, 0)
        Me.hwpView_relLaw_FormFix.Name = "hwpView_relLaw_FormFix"
        Me.hwpView_relLaw_FormFix.Size = New System.Drawing.Size(974, 662)
        Me.hwpView_relLaw_FormFix.TabIndex = 0
        '
        'cmb_relLawDeptList
        '
        Me.cmb_relLawDeptList.Location = New System.Drawing.Point(2, 2)
        Me.cmb_relLawDeptList.Margin = New System.Windows.Forms.Padding(0)
        Me.cmb_relLawDeptList.Name = "cmb_relLawDeptList"
        Me.cmb_relLawDeptList.Properties.Appearance.Options.UseFont = True
        Me.cmb_relLawDeptList.Properties.AppearanceDisabled.Options.UseFont = True
        Me.cmb_relLawDeptList.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cmb_relLawDeptList.Properties.AppearanceFocused.Options.UseFont = True
        Me.cmb_relLawDeptList.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.cmb_relLawDeptList.Properties.AutoHeight = False
        SerializableAppearanceObject1.Options.UseFont = True
        Me.cmb_relLawDeptList.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject1, "", Nothing, Nothing, True)})
        Me.cmb_relLawDeptList.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cmb_relLawDeptList.Size = New System.Drawing.Size(970, 30)
        Me.cmb_relLawDeptList.StyleController = Me.LayoutControl1
        Me.cmb_relLawDeptList.TabIndex = 69
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.CaptionImagePadding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup1.CustomizationFormText = "LayoutControlGroup1"
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem1, Me.LayoutControlItem2, Me.LayoutControlItem3})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "Root"
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(974, 730)
        Me.LayoutControlGroup1.Text = "Root"
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.cmb_relLawDeptList
        Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.MaxSize = New System.Drawing.Size(0, 34)
        Me.LayoutControlItem1.MinSize = New System.Drawing.Size(54, 34)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(974, 34)
        Me.LayoutControlItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem1.Text = "LayoutControlItem1"
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextToControlDistance = 0
        Me.LayoutControlItem1.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.PanelControl2
        Me.LayoutControlItem2.CustomizationFormText = "LayoutControlItem2"
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 34)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem2.Size = New System.Drawing.Size(974, 662)
        Me.LayoutControlItem2.Text = "LayoutControlItem2"
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextToControlDistance = 0
        Me.LayoutControlItem2.TextVisible = False
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.PanelControl3
        Me.LayoutControlItem3.CustomizationFormText = "LayoutControlItem3"
        Me.LayoutControlItem3.Location = New System.Drawing.Point(0, 696)
        Me.LayoutControlItem3.MaxSize = New System.Drawing.Size(0, 34)
        Me.LayoutControlItem3.MinSize = New System.Drawing.Size(104, 34)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(974, 34)
        Me.LayoutControlItem3.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem3.Text = "LayoutControlItem3"
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextToControlDistance = 0
        Me.LayoutControlItem3.TextVisible = False
        '
        'tabLmSts
        '
        Me.tabLmSts.AlwaysScrollActiveControlIntoView = False
        Me.tabLmSts.Appearance.PageClient.Options.UseFont = True
        Me.tabLmSts.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.tabLmSts.Controls.Add(Me.GroupControl1)
        Me.tabLmSts.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabLmSts.Name = "tabLmSts"
        Me.tabLmSts.Size = New System.Drawing.Size(974, 729)
        Me.tabLmSts.Text = "   정비의견  "
        '
        'GroupControl1
        '
        Me.GroupControl1.Appearance.BackColor = System.Drawing.Color.FromArgb(237, 237, 237)
        Me.GroupControl1.Appearance.Options.UseBackColor = True
        Me.GroupControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControl1.Controls.Add(Me.pnl_titleSearchContent)
        Me.GroupControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupControl1.Location = New System.Drawing.Point(0, 0)
        Me.GroupControl1.Name = "GroupControl1"
        Me.GroupControl1.Size = New System.Drawing.Size(974, 729)
        Me.GroupControl1.TabIndex = 36
        Me.GroupControl1.Text = "  법령명 검색  "
        '
        'pnl_titleSearchContent
        '
        Me.pnl_titleSearchContent.Appearance.BackColor = System.Drawing.Color.FromArgb(237, 237, 237)
        Me.pnl_titleSearchContent.Appearance.Options.UseBackColor = True
        Me.pnl_titleSearchContent.Appearance.Options.UseFont = True
        Me.pnl_titleSearchContent.AutoSize = True
        Me.pnl_titleSearchContent.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnl_titleSearchContent.Controls.Add(Me.hwpView_lmSts_FormFix)
        Me.pnl_titleSearchContent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl_titleSearchContent.Location = New System.Drawing.Point(0, 0)
        Me.pnl_titleSearchContent.LookAndFeel.UseDefaultLookAndFeel = False
        Me.pnl_titleSearchContent.Name = "pnl_titleSearchContent"
        Me.pnl_titleSearchContent.Size = New System.Drawing.Size(974, 729)
        Me.pnl_titleSearchContent.TabIndex = 64
        '
        'hwpView_lmSts_FormFix
        '
        Me.hwpView_lmSts_FormFix.Dock = System.Windows.Forms.DockStyle.Fill
        Me.hwpView_lmSts_FormFix.Location = New System.Drawing.Point(0, 0)
        Me.hwpView_lmSts_FormFix.Name = "hwpView_lmSts_FormFix"
        Me.hwpView_lmSts_FormFix.Size = New System.Drawing.Size(974, 729)
        Me.hwpView_lmSts_FormFix.TabIndex = 0
        '
        'tab_selectRelLaw
        '
        Me.tab_selectRelLaw.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.tab_selectRelLaw.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tab_selectRelLaw.Appearance.Options.UseBackColor = True
        Me.tab_selectRelLaw.Appearance.Options.UseFont = True
        Me.tab_selectRelLaw.AppearancePage.Header.Options.UseFont = True
        Me.tab_selectRelLaw.AppearancePage.HeaderActive.Options.UseFont = True
        Me.tab_selectRelLaw.AppearancePage.HeaderDisabled.Options.UseFont = True
        Me.tab_selectRelLaw.AppearancePage.HeaderHotTracked.Options.UseFont = True
        Me.tab_selectRelLaw.AppearancePage.PageClient.Options.UseFont = True
        Me.tab_selectRelLaw.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.tab_selectRelLaw.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tab_selectRelLaw.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tab_selectRelLaw.Location = New System.Drawing.Point(2, 2)
        Me.tab_selectRelLaw.Margin = New System.Windows.Forms.Padding(0)
        Me.tab_selectRelLaw.Name = "tab_selectRelLaw"
        Me.tab_selectRelLaw.SelectedTabPage = Me.tabRelLawDoc
        Me.tab_selectRelLaw.Size = New System.Drawing.Size(980, 757)
        Me.tab_selectRelLaw.TabIndex = 3
        Me.tab_selectRelLaw.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tabRelLawDoc, Me.tabLmSts})
        '
        'RepositoryItemHyperLinkEdit6
        '
        Me.RepositoryItemHyperLinkEdit6.Appearance.Options.UseFont = True
        Me.RepositoryItemHyperLinkEdit6.AppearanceDisabled.Options.UseFont = True
        Me.RepositoryItemHyperLinkEdit6.AppearanceFocused.Options.UseFont = True
        Me.RepositoryItemHyperLinkEdit6.AppearanceReadOnly.Options.UseFont = True
        Me.RepositoryItemHyperLinkEdit6.AutoHeight = False
        Me.RepositoryItemHyperLinkEdit6.Caption = "삭제"
        Me.RepositoryItemHyperLinkEdit6.Name = "RepositoryItemHyperLinkEdit6"
        Me.RepositoryItemHyperLinkEdit6.NullText = "삭제"
        Me.RepositoryItemHyperLinkEdit6.SingleClick = True
        '
        'PanelControl1
        '
        Me.PanelControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl1.Controls.Add(Me.btn_print)
        Me.PanelControl1.Controls.Add(Me.btn_save)
        Me.PanelControl1.Controls.Add(Me.btn_close)
        Me.PanelControl1.Controls.Add(Me.cb_doNotShow)
        Me.PanelControl1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelControl1.Location = New System.Drawing.Point(2, 728)
        Me.PanelControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(980, 31)
        Me.PanelControl1.TabIndex = 64
        '
        'btn_print
        '
        Me.btn_print.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_print.BackgroundImage = My.Resources.Resources.버튼1_기본
        Me.btn_print.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_print.FlatAppearance.BorderSize = 0
        Me.btn_print.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_print.Image = CType(resources.GetObject("btn_print.Image"), System.Drawing.Image)
        Me.btn_print.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_print.Location = New System.Drawing.Point(792, 2)
        Me.btn_print.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_print.MaximumSize = New System.Drawing.Size(77, 28)
        Me.btn_print.MinimumSize = New System.Drawing.Size(77, 28)
        Me.btn_print.Name = "btn_print"
        Me.btn_print.Size = New System.Drawing.Size(77, 28)
        Me.btn_print.TabIndex = 94
        Me.btn_print.Text = "    인쇄"
        Me.btn_print.UseVisualStyleBackColor = True
        '
        'btn_save
        '
        Me.btn_save.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_save.BackgroundImage = My.Resources.Resources.버튼1_기본
        Me.btn_save.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_save.FlatAppearance.BorderSize = 0
        Me.btn_save.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_save.Image = CType(resources.GetObject("btn_save.Image"), System.Drawing.Image)
        Me.btn_save.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_save.Location = New System.Drawing.Point(703, 2)
        Me.btn_save.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_save.MaximumSize = New System.Drawing.Size(77, 28)
        Me.btn_save.MinimumSize = New System.Drawing.Size(77, 28)
        Me.btn_save.Name = "btn_save"
        Me.btn_save.Size = New System.Drawing.Size(77, 28)
        Me.btn_save.TabIndex = 93
        Me.btn_save.Text = "    저장"
        Me.btn_save.UseVisualStyleBackColor = True
        '
        'btn_close
        '
        Me.btn_close.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_close.BackgroundImage = My.Resources.Resources.버튼1_기본
        Me.btn_close.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_close.FlatAppearance.BorderSize = 0
        Me.btn_close.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_close.Location = New System.Drawing.Point(900, 2)
        Me.btn_close.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_close.MaximumSize = New System.Drawing.Size(77, 28)
        Me.btn_close.MinimumSize = New System.Drawing.Size(77, 28)
        Me.btn_close.Name = "btn_close"
        Me.btn_close.Size = New System.Drawing.Size(77, 28)
        Me.btn_close.TabIndex = 93
        Me.btn_close.Text = "닫기"
        Me.btn_close.UseVisualStyleBackColor = True
        '
        'cb_doNotShow
        '
        Me.cb_doNotShow.Location = New System.Drawing.Point(9, 7)
        Me.cb_doNotShow.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_doNotShow.Name = "cb_doNotShow"
        Me.cb_doNotShow.Size = New System.Drawing.Size(119, 20)
        Me.cb_doNotShow.TabIndex = 92
        Me.cb_doNotShow.Text = "다시보지 않음"
        Me.cb_doNotShow.UseVisualStyleBackColor = True
        '
        'frmReferenceInfoViewPop
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 761)
        Me.Controls.Add(Me.PanelControl1)
        Me.Controls.Add(Me.tab_selectRelLaw)
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.Name = "frmReferenceInfoViewPop"
        Me.Padding = New System.Windows.Forms.Padding(2)
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "법령 연관정보"
        Me.tabRelLawDoc.ResumeLayout(False)
        Me.tabRelLawDoc.PerformLayout()
        CType(Me.pnl_jomunSearch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl_jomunSearch.ResumeLayout(False)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.PanelControl3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl2.ResumeLayout(False)
        CType(Me.cmb_relLawDeptList.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabLmSts.ResumeLayout(False)
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl1.ResumeLayout(False)
        Me.GroupControl1.PerformLayout()
        CType(Me.pnl_titleSearchContent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl_titleSearchContent.ResumeLayout(False)
        CType(Me.tab_selectRelLaw, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab_selectRelLaw.ResumeLayout(False)
        CType(Me.RepositoryItemHyperLinkEdit6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tabRelLawDoc As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tabLmSts As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tab_selectRelLaw As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents RepositoryItemHyperLinkEdit6 As DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit
    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents pnl_titleSearchContent As DevExpress.XtraEditors.PanelControl
    Friend WithEvents pnl_jomunSearch As DevExpress.XtraEditors.PanelControl
    Friend WithEvents folder As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents btn_close As FrameWork.Com.LawBtn
    Friend WithEvents cb_doNotShow As System.Windows.Forms.CheckBox
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents cmb_relLawDeptList As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents PanelControl3 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PanelControl2 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents hwpView_relLaw_FormFix As FrameWork.HwpControl.LEHwpEdit
    Friend WithEvents hwpView_lmSts_FormFix As FrameWork.HwpControl.LEHwpEdit
    Friend WithEvents btn_print As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents btn_save As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
End Class
