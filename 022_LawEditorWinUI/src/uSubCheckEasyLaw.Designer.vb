<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uSubCheckEasyLaw
    Inherits DevExpress.XtraEditors.XtraUserControl

    'XtraUserControl은 디자이너를 지원하기 위해 Dispose를 재정의합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    '참고: 다음 프로시저는 Windows Form 디자이너에 필요합니다.
    '수정하려면 Windows Form 디자이너를 사용하여 수정하십시오.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(uSubCheckEasyLaw))
        Dim SerializableAppearanceObject1 As New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject2 As New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject3 As New DevExpress.Utils.SerializableAppearanceObject()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.LayoutControl2 = New DevExpress.XtraLayout.LayoutControl()
        Me.SplitContainerControl1 = New DevExpress.XtraEditors.SplitContainerControl()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.btn_extendWindow = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.grd_resultEwList = New DevExpress.XtraGrid.GridControl()
        Me.gv_resultEwList = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.STEP_1_NM = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.STEP_2_NM = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.STEP_3_NM = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.STEP_CD = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.LIST_PARA = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.txt_retriveText = New DevExpress.XtraEditors.TextEdit()
        Me.CboThird = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.CboFirst = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.CboSecond = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.btn_search = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlGroup3 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem7 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlGroup5 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlGroup9 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlGroup2 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem4 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlGroup4 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem7 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem8 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.joContHwpCtrl_FormFix = New LawEditor.FrameWork.HwpControl.LEHwpEdit()
        Me.LayoutControlGroup6 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem8 = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.LayoutControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl2.SuspendLayout()
        CType(Me.SplitContainerControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerControl1.SuspendLayout()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.grd_resultEwList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gv_resultEwList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txt_retriveText.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CboThird.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CboFirst.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CboSecond.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelControl1
        '
        Me.PanelControl1.Appearance.Options.UseFont = True
        Me.PanelControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl1.Controls.Add(Me.LayoutControl2)
        Me.PanelControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelControl1.Location = New System.Drawing.Point(0, 0)
        Me.PanelControl1.LookAndFeel.UseDefaultLookAndFeel = False
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(698, 839)
        Me.PanelControl1.TabIndex = 6
        '
        'LayoutControl2
        '
        Me.LayoutControl2.Controls.Add(Me.SplitContainerControl1)
        Me.LayoutControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl2.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl2.Name = "LayoutControl2"
        Me.LayoutControl2.Root = Me.LayoutControlGroup6
        Me.LayoutControl2.Size = New System.Drawing.Size(698, 839)
        Me.LayoutControl2.TabIndex = 22
        Me.LayoutControl2.Text = "LayoutControl2"
        '
        'SplitContainerControl1
        '
        Me.SplitContainerControl1.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.SplitContainerControl1.Appearance.Options.UseBackColor = True
        Me.SplitContainerControl1.Horizontal = False
        Me.SplitContainerControl1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainerControl1.Name = "SplitContainerControl1"
        '
        'SplitContainerControl1.Panel1
        '
        Me.SplitContainerControl1.Panel1.AutoScroll = True
        Me.SplitContainerControl1.Panel1.Controls.Add(Me.LayoutControl1)
        Me.SplitContainerControl1.Panel1.Text = "Panel1"
        '
        'SplitContainerControl1.Panel2
        '
        Me.SplitContainerControl1.Panel2.AutoScroll = True
        Me.SplitContainerControl1.Panel2.Controls.Add(Me.joContHwpCtrl_FormFix)
        Me.SplitContainerControl1.Panel2.Text = "Panel2"
        Me.SplitContainerControl1.Size = New System.Drawing.Size(698, 839)
        Me.SplitContainerControl1.SplitterPosition = 274
        Me.SplitContainerControl1.TabIndex = 4
        Me.SplitContainerControl1.Text = "SplitContainerControl1"
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Appearance.Control.Options.UseFont = True
        Me.LayoutControl1.Appearance.ControlDisabled.Options.UseFont = True
        Me.LayoutControl1.Appearance.ControlDropDown.Options.UseFont = True
        Me.LayoutControl1.Appearance.ControlDropDownHeader.Options.UseFont = True
        Me.LayoutControl1.Appearance.ControlFocused.Options.UseFont = True
        Me.LayoutControl1.Appearance.ControlReadOnly.Options.UseFont = True
        Me.LayoutControl1.Controls.Add(Me.btn_extendWindow)
        Me.LayoutControl1.Controls.Add(Me.grd_resultEwList)
        Me.LayoutControl1.Controls.Add(Me.txt_retriveText)
        Me.LayoutControl1.Controls.Add(Me.CboThird)
        Me.LayoutControl1.Controls.Add(Me.CboFirst)
        Me.LayoutControl1.Controls.Add(Me.CboSecond)
        Me.LayoutControl1.Controls.Add(Me.btn_search)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Margin = New System.Windows.Forms.Padding(5)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(240, 215, 837, 863)
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(698, 274)
        Me.LayoutControl1.TabIndex = 21
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'btn_extendWindow
        '
        Me.btn_extendWindow.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_extendWindow.BackgroundImage = CType(resources.GetObject("btn_extendWindow.BackgroundImage"), System.Drawing.Image)
        Me.btn_extendWindow.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_extendWindow.FlatAppearance.BorderSize = 0
        Me.btn_extendWindow.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_extendWindow.Location = New System.Drawing.Point(593, 30)
        Me.btn_extendWindow.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_extendWindow.Name = "btn_extendWindow"
        Me.btn_extendWindow.Size = New System.Drawing.Size(102, 25)
        Me.btn_extendWindow.TabIndex = 6
        Me.btn_extendWindow.Text = "창확대"
        Me.btn_extendWindow.UseVisualStyleBackColor = True
        '
        'grd_resultEwList
        '
        Me.grd_resultEwList.EmbeddedNavigator.Appearance.Options.UseFont = True
        Me.grd_resultEwList.Location = New System.Drawing.Point(1, 70)
        Me.grd_resultEwList.MainView = Me.gv_resultEwList
        Me.grd_resultEwList.Name = "grd_resultEwList"
        Me.grd_resultEwList.Size = New System.Drawing.Size(696, 203)
        Me.grd_resultEwList.TabIndex = 18
        Me.grd_resultEwList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gv_resultEwList})
        '
        'gv_resultEwList
        '
        Me.gv_resultEwList.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.STEP_1_NM, Me.STEP_2_NM, Me.STEP_3_NM, Me.STEP_CD, Me.LIST_PARA})
        Me.gv_resultEwList.GridControl = Me.grd_resultEwList
        Me.gv_resultEwList.Name = "gv_resultEwList"
        Me.gv_resultEwList.OptionsView.ShowGroupPanel = False
        Me.gv_resultEwList.OptionsView.ShowIndicator = False
        '
        'STEP_1_NM
        '
        Me.STEP_1_NM.AppearanceHeader.Options.UseTextOptions = True
        Me.STEP_1_NM.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.STEP_1_NM.Caption = "분야"
        Me.STEP_1_NM.FieldName = "STEP_1_NM"
        Me.STEP_1_NM.MinWidth = 80
        Me.STEP_1_NM.Name = "STEP_1_NM"
        Me.STEP_1_NM.OptionsColumn.AllowEdit = False
        Me.STEP_1_NM.Visible = True
        Me.STEP_1_NM.VisibleIndex = 0
        Me.STEP_1_NM.Width = 100
        '
        'STEP_2_NM
        '
        Me.STEP_2_NM.AppearanceHeader.Options.UseTextOptions = True
        Me.STEP_2_NM.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.STEP_2_NM.Caption = "주제"
        Me.STEP_2_NM.FieldName = "STEP_2_NM"
        Me.STEP_2_NM.MinWidth = 80
        Me.STEP_2_NM.Name = "STEP_2_NM"
        Me.STEP_2_NM.OptionsColumn.AllowEdit = False
        Me.STEP_2_NM.Visible = True
        Me.STEP_2_NM.VisibleIndex = 1
        Me.STEP_2_NM.Width = 290
        '
        'STEP_3_NM
        '
        Me.STEP_3_NM.AppearanceHeader.Options.UseTextOptions = True
        Me.STEP_3_NM.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.STEP_3_NM.Caption = "세부사항"
        Me.STEP_3_NM.FieldName = "STEP_3_NM"
        Me.STEP_3_NM.Name = "STEP_3_NM"
        Me.STEP_3_NM.OptionsColumn.AllowEdit = False
        Me.STEP_3_NM.Visible = True
        Me.STEP_3_NM.VisibleIndex = 2
        Me.STEP_3_NM.Width = 280
        '
        'STEP_CD
        '
        Me.STEP_CD.Caption = "step 코드"
        Me.STEP_CD.FieldName = "STEP_CD"
        Me.STEP_CD.MinWidth = 60
        Me.STEP_CD.Name = "STEP_CD"
        Me.STEP_CD.OptionsColumn.AllowEdit = False
        '
        'LIST_PARA
        '
        Me.LIST_PARA.Caption = "list_para"
        Me.LIST_PARA.FieldName = "LIST_PARA"
        Me.LIST_PARA.Name = "LIST_PARA"
        '
        'txt_retriveText
        '
        Me.txt_retriveText.Location = New System.Drawing.Point(3, 30)
        Me.txt_retriveText.Name = "txt_retriveText"
        Me.txt_retriveText.Properties.Appearance.Options.UseFont = True
        Me.txt_retriveText.Properties.AppearanceDisabled.Options.UseFont = True
        Me.txt_retriveText.Properties.AppearanceFocused.Options.UseFont = True
        Me.txt_retriveText.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.txt_retriveText.Properties.AutoHeight = False
        Me.txt_retriveText.Properties.NullValuePrompt = "검색할 용어를 입력하세요"
        Me.txt_retriveText.Properties.NullValuePromptShowForEmptyValue = True
        Me.txt_retriveText.Size = New System.Drawing.Size(493, 26)
        Me.txt_retriveText.StyleController = Me.LayoutControl1
        Me.txt_retriveText.TabIndex = 0
        '
        'CboThird
        '
        Me.CboThird.Location = New System.Drawing.Point(429, 3)
        Me.CboThird.Name = "CboThird"
        Me.CboThird.Properties.Appearance.Options.UseFont = True
        Me.CboThird.Properties.AppearanceDisabled.Options.UseFont = True
        Me.CboThird.Properties.AppearanceDropDown.Options.UseFont = True
        Me.CboThird.Properties.AppearanceFocused.Options.UseFont = True
        Me.CboThird.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.CboThird.Properties.AutoHeight = False
        SerializableAppearanceObject1.Options.UseFont = True
        Me.CboThird.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject1, "", Nothing, Nothing, True)})
        Me.CboThird.Properties.DropDownRows = 20
        Me.CboThird.Properties.NullValuePrompt = "세부사항을 선택하세요"
        Me.CboThird.Properties.NullValuePromptShowForEmptyValue = True
        Me.CboThird.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.CboThird.Size = New System.Drawing.Size(266, 25)
        Me.CboThird.StyleController = Me.LayoutControl1
        Me.CboThird.TabIndex = 6
        '
        'CboFirst
        '
        Me.CboFirst.Location = New System.Drawing.Point(3, 3)
        Me.CboFirst.Margin = New System.Windows.Forms.Padding(0)
        Me.CboFirst.Name = "CboFirst"
        Me.CboFirst.Properties.Appearance.Options.UseFont = True
        Me.CboFirst.Properties.AppearanceDisabled.Options.UseFont = True
        Me.CboFirst.Properties.AppearanceDropDown.Options.UseFont = True
        Me.CboFirst.Properties.AppearanceFocused.Options.UseFont = True
        Me.CboFirst.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.CboFirst.Properties.AutoHeight = False
        SerializableAppearanceObject2.Options.UseFont = True
        Me.CboFirst.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject2, "", Nothing, Nothing, True)})
        Me.CboFirst.Properties.DropDownRows = 20
        Me.CboFirst.Properties.NullValuePrompt = "분야를 선택하세요"
        Me.CboFirst.Properties.NullValuePromptShowForEmptyValue = True
        Me.CboFirst.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.CboFirst.Size = New System.Drawing.Size(203, 25)
        Me.CboFirst.StyleController = Me.LayoutControl1
        Me.CboFirst.TabIndex = 4
        '
        'CboSecond
        '
        Me.CboSecond.Location = New System.Drawing.Point(216, 3)
        Me.CboSecond.Margin = New System.Windows.Forms.Padding(0)
        Me.CboSecond.Name = "CboSecond"
        Me.CboSecond.Properties.Appearance.Options.UseFont = True
        Me.CboSecond.Properties.AppearanceDisabled.Options.UseFont = True
        Me.CboSecond.Properties.AppearanceDropDown.Options.UseFont = True
        Me.CboSecond.Properties.AppearanceFocused.Options.UseFont = True
        Me.CboSecond.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.CboSecond.Properties.AutoHeight = False
        SerializableAppearanceObject3.Options.UseFont = True
        Me.CboSecond.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject3, "", Nothing, Nothing, True)})
        Me.CboSecond.Properties.DropDownRows = 20
        Me.CboSecond.Properties.NullValuePrompt = "주제를 선택하세요"
        Me.CboSecond.Properties.NullValuePromptShowForEmptyValue = True
        Me.CboSecond.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.CboSecond.Size = New System.Drawing.Size(203, 25)
        Me.CboSecond.StyleController = Me.LayoutControl1
        Me.CboSecond.TabIndex = 5
        '
        'btn_search
        '
        Me.btn_search.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_search.BackgroundImage = My.Resources.Resources.버튼1_기본
        Me.btn_search.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_search.FlatAppearance.BorderSize = 0
        Me.btn_search.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_search.Location = New System.Drawing.Point(506, 30)
        Me.btn_search.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_search.Name = "btn_search"
        Me.btn_search.Size = New System.Drawing.Size(77, 25)
        Me.btn_search.TabIndex = 1
        Me.btn_search.Text = "찾기"
        Me.btn_search.UseVisualStyleBackColor = True
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.AppearanceGroup.Options.UseFont = True
        Me.LayoutControlGroup1.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlGroup1.AppearanceTabPage.Header.Options.UseFont = True
        Me.LayoutControlGroup1.AppearanceTabPage.HeaderActive.Options.UseFont = True
        Me.LayoutControlGroup1.AppearanceTabPage.HeaderDisabled.Options.UseFont = True
        Me.LayoutControlGroup1.AppearanceTabPage.HeaderHotTracked.Options.UseFont = True
        Me.LayoutControlGroup1.AppearanceTabPage.PageClient.Options.UseFont = True
        Me.LayoutControlGroup1.CaptionImagePadding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup1.CustomizationFormText = "LayoutControlGroup1"
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlGroup3, Me.LayoutControlGroup5})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(698, 274)
        Me.LayoutControlGroup1.Text = "LayoutControlGroup1"
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlGroup3
        '
        Me.LayoutControlGroup3.AppearanceGroup.Options.UseFont = True
        Me.LayoutControlGroup3.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlGroup3.AppearanceTabPage.Header.Options.UseFont = True
        Me.LayoutControlGroup3.AppearanceTabPage.HeaderActive.Options.UseFont = True
        Me.LayoutControlGroup3.AppearanceTabPage.HeaderDisabled.Options.UseFont = True
        Me.LayoutControlGroup3.AppearanceTabPage.HeaderHotTracked.Options.UseFont = True
        Me.LayoutControlGroup3.AppearanceTabPage.PageClient.Options.UseFont = True
        Me.LayoutControlGroup3.CaptionImagePadding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup3.CustomizationFormText = "LayoutControlGroup3"
        Me.LayoutControlGroup3.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem7})
        Me.LayoutControlGroup3.Location = New System.Drawing.Point(0, 69)
        Me.LayoutControlGroup3.Name = "LayoutControlGroup3"
        Me.LayoutControlGroup3.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup3.Size = New System.Drawing.Size(698, 205)
        Me.LayoutControlGroup3.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup3.Text = "LayoutControlGroup3"
        Me.LayoutControlGroup3.TextVisible = False
        '
        'LayoutControlItem7
        '
        Me.LayoutControlItem7.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem7.Control = Me.grd_resultEwList
        Me.LayoutControlItem7.CustomizationFormText = "LayoutControlItem7"
        Me.LayoutControlItem7.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem7.MinSize = New System.Drawing.Size(110, 20)
        Me.LayoutControlItem7.Name = "LayoutControlItem7"
        Me.LayoutControlItem7.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem7.Size = New System.Drawing.Size(696, 203)
        Me.LayoutControlItem7.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem7.Text = "LayoutControlItem7"
        Me.LayoutControlItem7.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem7.TextToControlDistance = 0
        Me.LayoutControlItem7.TextVisible = False
        '
        'LayoutControlGroup5
        '
        Me.LayoutControlGroup5.CustomizationFormText = "LayoutControlGroup5"
        Me.LayoutControlGroup5.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlGroup9})
        Me.LayoutControlGroup5.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup5.Name = "LayoutControlGroup5"
        Me.LayoutControlGroup5.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup5.Size = New System.Drawing.Size(698, 69)
        Me.LayoutControlGroup5.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup5.Text = "LayoutControlGroup5"
        Me.LayoutControlGroup5.TextVisible = False
        '
        'LayoutControlGroup9
        '
        Me.LayoutControlGroup9.AppearanceGroup.Options.UseFont = True
        Me.LayoutControlGroup9.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlGroup9.AppearanceTabPage.Header.Options.UseFont = True
        Me.LayoutControlGroup9.AppearanceTabPage.HeaderActive.Options.UseFont = True
        Me.LayoutControlGroup9.AppearanceTabPage.HeaderDisabled.Options.UseFont = True
        Me.LayoutControlGroup9.AppearanceTabPage.HeaderHotTracked.Options.UseFont = True
        Me.LayoutControlGroup9.AppearanceTabPage.PageClient.Options.UseFont = True
        Me.LayoutControlGroup9.CustomizationFormText = "LayoutControlGroup9"
        Me.LayoutControlGroup9.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlGroup2, Me.LayoutControlGroup4})
        Me.LayoutControlGroup9.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup9.Name = "LayoutControlGroup9"
        Me.LayoutControlGroup9.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup9.Size = New System.Drawing.Size(696, 67)
        Me.LayoutControlGroup9.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup9.Text = "LayoutControlGroup9"
        Me.LayoutControlGroup9.TextVisible = False
        '
        'LayoutControlGroup2
        '
        Me.LayoutControlGroup2.CustomizationFormText = "LayoutControlGroup2"
        Me.LayoutControlGroup2.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem3, Me.LayoutControlItem4, Me.LayoutControlItem5, Me.EmptySpaceItem2, Me.EmptySpaceItem4})
        Me.LayoutControlGroup2.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup2.Name = "LayoutControlGroup2"
        Me.LayoutControlGroup2.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup2.Size = New System.Drawing.Size(694, 27)
        Me.LayoutControlGroup2.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup2.Text = "LayoutControlGroup2"
        Me.LayoutControlGroup2.TextVisible = False
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem3.Control = Me.CboFirst
        Me.LayoutControlItem3.CustomizationFormText = "LayoutControlItem3"
        Me.LayoutControlItem3.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem3.MinSize = New System.Drawing.Size(50, 25)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem3.Size = New System.Drawing.Size(203, 25)
        Me.LayoutControlItem3.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem3.Text = "LayoutControlItem3"
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextToControlDistance = 0
        Me.LayoutControlItem3.TextVisible = False
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem4.Control = Me.CboSecond
        Me.LayoutControlItem4.CustomizationFormText = "LayoutControlItem4"
        Me.LayoutControlItem4.Location = New System.Drawing.Point(213, 0)
        Me.LayoutControlItem4.MaxSize = New System.Drawing.Size(0, 25)
        Me.LayoutControlItem4.MinSize = New System.Drawing.Size(50, 25)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem4.Size = New System.Drawing.Size(203, 25)
        Me.LayoutControlItem4.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem4.Text = "LayoutControlItem4"
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextToControlDistance = 0
        Me.LayoutControlItem4.TextVisible = False
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem5.Control = Me.CboThird
        Me.LayoutControlItem5.CustomizationFormText = "LayoutControlItem5"
        Me.LayoutControlItem5.Location = New System.Drawing.Point(426, 0)
        Me.LayoutControlItem5.MaxSize = New System.Drawing.Size(0, 25)
        Me.LayoutControlItem5.MinSize = New System.Drawing.Size(50, 25)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem5.Size = New System.Drawing.Size(266, 25)
        Me.LayoutControlItem5.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem5.Text = "LayoutControlItem5"
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem5.TextToControlDistance = 0
        Me.LayoutControlItem5.TextVisible = False
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.AppearanceItemCaption.Options.UseFont = True
        Me.EmptySpaceItem2.CustomizationFormText = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(203, 0)
        Me.EmptySpaceItem2.MaxSize = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem2.MinSize = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem2.Text = "EmptySpaceItem2"
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem4
        '
        Me.EmptySpaceItem4.AllowHotTrack = False
        Me.EmptySpaceItem4.CustomizationFormText = "EmptySpaceItem4"
        Me.EmptySpaceItem4.Location = New System.Drawing.Point(416, 0)
        Me.EmptySpaceItem4.MaxSize = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem4.MinSize = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem4.Name = "EmptySpaceItem4"
        Me.EmptySpaceItem4.Size = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem4.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem4.Text = "EmptySpaceItem4"
        Me.EmptySpaceItem4.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlGroup4
        '
        Me.LayoutControlGroup4.CustomizationFormText = "LayoutControlGroup4"
        Me.LayoutControlGroup4.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.EmptySpaceItem1, Me.LayoutControlItem1, Me.LayoutControlItem2, Me.EmptySpaceItem7, Me.LayoutControlItem6, Me.EmptySpaceItem8})
        Me.LayoutControlGroup4.Location = New System.Drawing.Point(0, 27)
        Me.LayoutControlGroup4.Name = "LayoutControlGroup4"
        Me.LayoutControlGroup4.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup4.Size = New System.Drawing.Size(694, 38)
        Me.LayoutControlGroup4.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup4.Text = "LayoutControlGroup4"
        Me.LayoutControlGroup4.TextVisible = False
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.CustomizationFormText = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(493, 0)
        Me.EmptySpaceItem1.MaxSize = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem1.MinSize = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(10, 26)
        Me.EmptySpaceItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem1.Text = "EmptySpaceItem1"
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem1.Control = Me.txt_retriveText
        Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.MaxSize = New System.Drawing.Size(0, 26)
        Me.LayoutControlItem1.MinSize = New System.Drawing.Size(50, 26)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem1.Size = New System.Drawing.Size(493, 26)
        Me.LayoutControlItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem1.Text = "LayoutControlItem1"
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextToControlDistance = 0
        Me.LayoutControlItem1.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem2.Control = Me.btn_search
        Me.LayoutControlItem2.CustomizationFormText = "LayoutControlItem2"
        Me.LayoutControlItem2.Location = New System.Drawing.Point(503, 0)
        Me.LayoutControlItem2.MaxSize = New System.Drawing.Size(77, 25)
        Me.LayoutControlItem2.MinSize = New System.Drawing.Size(77, 25)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem2.Size = New System.Drawing.Size(77, 26)
        Me.LayoutControlItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem2.Text = "LayoutControlItem2"
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextToControlDistance = 0
        Me.LayoutControlItem2.TextVisible = False
        '
        'EmptySpaceItem7
        '
        Me.EmptySpaceItem7.AllowHotTrack = False
        Me.EmptySpaceItem7.CustomizationFormText = "EmptySpaceItem7"
        Me.EmptySpaceItem7.Location = New System.Drawing.Point(580, 0)
        Me.EmptySpaceItem7.MaxSize = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem7.MinSize = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem7.Name = "EmptySpaceItem7"
        Me.EmptySpaceItem7.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.EmptySpaceItem7.Size = New System.Drawing.Size(10, 26)
        Me.EmptySpaceItem7.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem7.Text = "EmptySpaceItem7"
        Me.EmptySpaceItem7.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.Control = Me.btn_extendWindow
        Me.LayoutControlItem6.CustomizationFormText = "LayoutControlItem6"
        Me.LayoutControlItem6.Location = New System.Drawing.Point(590, 0)
        Me.LayoutControlItem6.MaxSize = New System.Drawing.Size(102, 25)
        Me.LayoutControlItem6.MinSize = New System.Drawing.Size(102, 25)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem6.Size = New System.Drawing.Size(102, 26)
        Me.LayoutControlItem6.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem6.Text = "LayoutControlItem6"
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem6.TextToControlDistance = 0
        Me.LayoutControlItem6.TextVisible = False
        '
        'EmptySpaceItem8
        '
        Me.EmptySpaceItem8.AllowHotTrack = False
        Me.EmptySpaceItem8.CustomizationFormText = "EmptySpaceItem8"
        Me.EmptySpaceItem8.Location = New System.Drawing.Point(0, 26)
        Me.EmptySpaceItem8.MaxSize = New System.Drawing.Size(0, 10)
        Me.EmptySpaceItem8.MinSize = New System.Drawing.Size(10, 10)
        Me.EmptySpaceItem8.Name = "EmptySpaceItem8"
        Me.EmptySpaceItem8.Size = New System.Drawing.Size(692, 10)
        Me.EmptySpaceItem8.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem8.Text = "EmptySpaceItem8"
        Me.EmptySpaceItem8.TextSize = New System.Drawing.Size(0, 0)
        '
        'joContHwpCtrl_FormFix
        '
        Me.joContHwpCtrl_FormFix.Appearance.Options.UseFont = True
        Me.joContHwpCtrl_FormFix.Dock = System.Windows.Forms.DockStyle.Fill
        Me.joContHwpCtrl_FormFix.Location = New System.Drawing.Point(0, 0)
        Me.joContHwpCtrl_FormFix.Margin = New System.Windows.Forms.Padding(0)
        Me.joContHwpCtrl_FormFix.Name = "joContHwpCtrl_FormFix"
        Me.joContHwpCtrl_FormFix.Size = New System.Drawing.Size(698, 560)
        Me.joContHwpCtrl_FormFix.TabIndex = 22
        '
        'LayoutControlGroup6
        '
        Me.LayoutControlGroup6.CustomizationFormText = "LayoutControlGroup6"
        Me.LayoutControlGroup6.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup6.GroupBordersVisible = False
        Me.LayoutControlGroup6.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem8})
        Me.LayoutControlGroup6.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup6.Name = "LayoutControlGroup6"
        Me.LayoutControlGroup6.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup6.Size = New System.Drawing.Size(698, 839)
        Me.LayoutControlGroup6.Text = "LayoutControlGroup6"
        Me.LayoutControlGroup6.TextVisible = False
        '
        'LayoutControlItem8
        '
        Me.LayoutControlItem8.Control = Me.SplitContainerControl1
        Me.LayoutControlItem8.CustomizationFormText = "LayoutControlItem8"
        Me.LayoutControlItem8.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem8.Name = "LayoutControlItem8"
        Me.LayoutControlItem8.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem8.Size = New System.Drawing.Size(698, 839)
        Me.LayoutControlItem8.Text = "LayoutControlItem8"
        Me.LayoutControlItem8.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem8.TextToControlDistance = 0
        Me.LayoutControlItem8.TextVisible = False
        '
        'uSubCheckEasyLaw
        '
        Me.Appearance.Options.UseFont = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PanelControl1)
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "uSubCheckEasyLaw"
        Me.Size = New System.Drawing.Size(698, 839)
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        CType(Me.LayoutControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl2.ResumeLayout(False)
        CType(Me.SplitContainerControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerControl1.ResumeLayout(False)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.grd_resultEwList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gv_resultEwList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txt_retriveText.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CboThird.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CboFirst.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CboSecond.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents LayoutControl2 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents SplitContainerControl1 As DevExpress.XtraEditors.SplitContainerControl
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents btn_extendWindow As FrameWork.Com.LawBtn
    Friend WithEvents grd_resultEwList As DevExpress.XtraGrid.GridControl
    Friend WithEvents gv_resultEwList As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents STEP_1_NM As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents STEP_2_NM As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents STEP_3_NM As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents STEP_CD As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LIST_PARA As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents txt_retriveText As DevExpress.XtraEditors.TextEdit
    Friend WithEvents CboThird As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents CboFirst As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents CboSecond As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents btn_search As FrameWork.Com.LawBtn
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlGroup3 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem7 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlGroup5 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlGroup9 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlGroup2 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem5 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem4 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LayoutControlGroup4 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem7 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem8 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents joContHwpCtrl_FormFix As FrameWork.HwpControl.LEHwpEdit
    Friend WithEvents LayoutControlGroup6 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem8 As DevExpress.XtraLayout.LayoutControlItem

End Class
