<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uReferLawSearch
    Inherits System.Windows.Forms.UserControl

    'UserControl은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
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
        Me.components = New System.ComponentModel.Container
        Dim serializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject
        Dim serializableAppearanceObject2 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject
        Dim serializableAppearanceObject3 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(uReferLawSearch))
        Me.RepositoryItemMemoEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl
        Me.txt_referIndexList = New DevExpress.XtraEditors.TextEdit
        Me.cb_orgcd = New DevExpress.XtraEditors.ComboBoxEdit
        Me.cb_LawSubType = New DevExpress.XtraEditors.ComboBoxEdit
        Me.cb_LawType = New DevExpress.XtraEditors.ComboBoxEdit
        Me.cb_selectIncludeContents = New System.Windows.Forms.CheckBox
        Me.cb_banAllJoContents = New System.Windows.Forms.CheckBox
        Me.cb_searchWholeIndex = New System.Windows.Forms.CheckBox
        Me.cb_incSpecChars = New System.Windows.Forms.CheckBox
        Me.txt_searchText_title = New DevExpress.XtraEditors.TextEdit
        Me.txt_searchText_contents = New DevExpress.XtraEditors.TextEdit
        Me.txt_searchText_except = New DevExpress.XtraEditors.TextEdit
        Me.btn_saveExcel = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.txt_originalLawName = New DevExpress.XtraEditors.TextEdit
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl
        Me.lbl_TotalCount = New System.Windows.Forms.Label
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl
        Me.bt_search = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.grd_joContentsList = New DevExpress.XtraGrid.GridControl
        Me.gv_joContentsList = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.col_seq = New DevExpress.XtraGrid.Columns.GridColumn
        Me.col_title_desc = New DevExpress.XtraGrid.Columns.GridColumn
        Me.RepositoryItemRichTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemRichTextEdit
        Me.col_contType = New DevExpress.XtraGrid.Columns.GridColumn
        Me.col_index_desc = New DevExpress.XtraGrid.Columns.GridColumn
        Me.col_lsid = New DevExpress.XtraGrid.Columns.GridColumn
        Me.col_lsclscd = New DevExpress.XtraGrid.Columns.GridColumn
        Me.col_jomun = New DevExpress.XtraGrid.Columns.GridColumn
        Me.col_ancinfo = New DevExpress.XtraGrid.Columns.GridColumn
        Me.col_bylurl_list = New DevExpress.XtraGrid.Columns.GridColumn
        Me.col_title = New DevExpress.XtraGrid.Columns.GridColumn
        Me.col_doc_type = New DevExpress.XtraGrid.Columns.GridColumn
        Me.col_index_map = New DevExpress.XtraGrid.Columns.GridColumn
        Me.btn_saveHwp = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.btn_viewOnPopup = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.LayoutControlItem28 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LayoutControlGroup2 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LayoutControlGroup3 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LayoutControlGroup5 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem
        Me.EmptySpaceItem6 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.LayoutControlItem22 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem15 = New DevExpress.XtraLayout.LayoutControlItem
        Me.EmptySpaceItem4 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlGroup6 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlGroup7 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem14 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem
        Me.EmptySpaceItem5 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.LayoutControlItem30 = New DevExpress.XtraLayout.LayoutControlItem
        Me.EmptySpaceItem7 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.EmptySpaceItem8 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.LayoutControlItem7 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem8 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem9 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem11 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem12 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem13 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem10 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem16 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem17 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem18 = New DevExpress.XtraLayout.LayoutControlItem
        Me.saveFD = New System.Windows.Forms.SaveFileDialog
        Me.EmptySpaceItem10 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.EmptySpaceItem13 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.EmptySpaceItem11 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem
        CType(Me.RepositoryItemMemoEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.txt_referIndexList.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cb_orgcd.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cb_LawSubType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cb_LawType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txt_searchText_title.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txt_searchText_contents.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txt_searchText_except.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txt_originalLawName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grd_joContentsList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gv_joContentsList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemRichTextEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem28, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem22, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem30, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RepositoryItemMemoEdit1
        '
        Me.RepositoryItemMemoEdit1.Appearance.Options.UseTextOptions = True
        Me.RepositoryItemMemoEdit1.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.RepositoryItemMemoEdit1.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.RepositoryItemMemoEdit1.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.RepositoryItemMemoEdit1.LinesCount = 2
        Me.RepositoryItemMemoEdit1.Name = "RepositoryItemMemoEdit1"
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.txt_referIndexList)
        Me.LayoutControl1.Controls.Add(Me.cb_orgcd)
        Me.LayoutControl1.Controls.Add(Me.cb_LawSubType)
        Me.LayoutControl1.Controls.Add(Me.cb_LawType)
        Me.LayoutControl1.Controls.Add(Me.cb_selectIncludeContents)
        Me.LayoutControl1.Controls.Add(Me.cb_banAllJoContents)
        Me.LayoutControl1.Controls.Add(Me.cb_searchWholeIndex)
        Me.LayoutControl1.Controls.Add(Me.cb_incSpecChars)
        Me.LayoutControl1.Controls.Add(Me.txt_searchText_title)
        Me.LayoutControl1.Controls.Add(Me.txt_searchText_contents)
        Me.LayoutControl1.Controls.Add(Me.txt_searchText_except)
        Me.LayoutControl1.Controls.Add(Me.btn_saveExcel)
        Me.LayoutControl1.Controls.Add(Me.txt_originalLawName)
        Me.LayoutControl1.Controls.Add(Me.LabelControl4)
        Me.LayoutControl1.Controls.Add(Me.lbl_TotalCount)
        Me.LayoutControl1.Controls.Add(Me.LabelControl1)
        Me.LayoutControl1.Controls.Add(Me.bt_search)
        Me.LayoutControl1.Controls.Add(Me.grd_joContentsList)
        Me.LayoutControl1.Controls.Add(Me.btn_saveHwp)
        Me.LayoutControl1.Controls.Add(Me.btn_viewOnPopup)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.HiddenItems.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem28})
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(354, 353, 919, 525)
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(817, 491)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'txt_referIndexList
        '
        Me.txt_referIndexList.AllowDrop = True
        Me.txt_referIndexList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_referIndexList.Location = New System.Drawing.Point(73, 33)
        Me.txt_referIndexList.Margin = New System.Windows.Forms.Padding(0)
        Me.txt_referIndexList.Name = "txt_referIndexList"
        Me.txt_referIndexList.Properties.Appearance.Font = New System.Drawing.Font("굴림", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.txt_referIndexList.Properties.Appearance.Options.UseFont = True
        Me.txt_referIndexList.Properties.AppearanceDisabled.Options.UseFont = True
        Me.txt_referIndexList.Properties.AppearanceFocused.Font = New System.Drawing.Font("굴림", 12.0!)
        Me.txt_referIndexList.Properties.AppearanceFocused.Options.UseFont = True
        Me.txt_referIndexList.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.txt_referIndexList.Properties.AutoHeight = False
        Me.txt_referIndexList.Properties.NullValuePrompt = "검색할 참조대상 조문이 없습니다."
        Me.txt_referIndexList.Properties.NullValuePromptShowForEmptyValue = True
        Me.txt_referIndexList.Size = New System.Drawing.Size(651, 35)
        Me.txt_referIndexList.StyleController = Me.LayoutControl1
        Me.txt_referIndexList.TabIndex = 5
        '
        'cb_orgcd
        '
        Me.cb_orgcd.Location = New System.Drawing.Point(209, 463)
        Me.cb_orgcd.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_orgcd.Name = "cb_orgcd"
        Me.cb_orgcd.Properties.Appearance.Options.UseFont = True
        Me.cb_orgcd.Properties.AppearanceDisabled.Options.UseFont = True
        Me.cb_orgcd.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cb_orgcd.Properties.AppearanceFocused.Options.UseFont = True
        Me.cb_orgcd.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.cb_orgcd.Properties.AutoHeight = False
        serializableAppearanceObject1.Options.UseFont = True
        Me.cb_orgcd.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), serializableAppearanceObject1, "", Nothing, Nothing, True)})
        Me.cb_orgcd.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cb_orgcd.Size = New System.Drawing.Size(21, 23)
        Me.cb_orgcd.StyleController = Me.LayoutControl1
        Me.cb_orgcd.TabIndex = 96
        '
        'cb_LawSubType
        '
        Me.cb_LawSubType.Location = New System.Drawing.Point(187, 463)
        Me.cb_LawSubType.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_LawSubType.Name = "cb_LawSubType"
        Me.cb_LawSubType.Properties.Appearance.Options.UseFont = True
        Me.cb_LawSubType.Properties.AppearanceDisabled.Options.UseFont = True
        Me.cb_LawSubType.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cb_LawSubType.Properties.AppearanceFocused.Options.UseFont = True
        Me.cb_LawSubType.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.cb_LawSubType.Properties.AutoHeight = False
        serializableAppearanceObject2.Options.UseFont = True
        Me.cb_LawSubType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), serializableAppearanceObject2, "", Nothing, Nothing, True)})
        Me.cb_LawSubType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cb_LawSubType.Size = New System.Drawing.Size(18, 23)
        Me.cb_LawSubType.StyleController = Me.LayoutControl1
        Me.cb_LawSubType.TabIndex = 95
        '
        'cb_LawType
        '
        Me.cb_LawType.Location = New System.Drawing.Point(163, 463)
        Me.cb_LawType.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_LawType.Name = "cb_LawType"
        Me.cb_LawType.Properties.Appearance.Options.UseFont = True
        Me.cb_LawType.Properties.AppearanceDisabled.Options.UseFont = True
        Me.cb_LawType.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cb_LawType.Properties.AppearanceFocused.Options.UseFont = True
        Me.cb_LawType.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.cb_LawType.Properties.AutoHeight = False
        serializableAppearanceObject3.Options.UseFont = True
        Me.cb_LawType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), serializableAppearanceObject3, "", Nothing, Nothing, True)})
        Me.cb_LawType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cb_LawType.Size = New System.Drawing.Size(20, 23)
        Me.cb_LawType.StyleController = Me.LayoutControl1
        Me.cb_LawType.TabIndex = 94
        '
        'cb_selectIncludeContents
        '
        Me.cb_selectIncludeContents.Location = New System.Drawing.Point(67, 463)
        Me.cb_selectIncludeContents.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_selectIncludeContents.Name = "cb_selectIncludeContents"
        Me.cb_selectIncludeContents.Size = New System.Drawing.Size(20, 23)
        Me.cb_selectIncludeContents.TabIndex = 93
        Me.cb_selectIncludeContents.UseVisualStyleBackColor = True
        Me.cb_selectIncludeContents.Visible = False
        '
        'cb_banAllJoContents
        '
        Me.cb_banAllJoContents.Checked = True
        Me.cb_banAllJoContents.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_banAllJoContents.Location = New System.Drawing.Point(91, 463)
        Me.cb_banAllJoContents.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_banAllJoContents.Name = "cb_banAllJoContents"
        Me.cb_banAllJoContents.Size = New System.Drawing.Size(20, 23)
        Me.cb_banAllJoContents.TabIndex = 92
        Me.cb_banAllJoContents.UseVisualStyleBackColor = True
        Me.cb_banAllJoContents.Visible = False
        '
        'cb_searchWholeIndex
        '
        Me.cb_searchWholeIndex.Location = New System.Drawing.Point(139, 463)
        Me.cb_searchWholeIndex.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_searchWholeIndex.Name = "cb_searchWholeIndex"
        Me.cb_searchWholeIndex.Size = New System.Drawing.Size(20, 20)
        Me.cb_searchWholeIndex.TabIndex = 91
        Me.cb_searchWholeIndex.UseVisualStyleBackColor = True
        Me.cb_searchWholeIndex.Visible = False
        '
        'cb_incSpecChars
        '
        Me.cb_incSpecChars.Location = New System.Drawing.Point(115, 463)
        Me.cb_incSpecChars.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_incSpecChars.Name = "cb_incSpecChars"
        Me.cb_incSpecChars.Size = New System.Drawing.Size(20, 23)
        Me.cb_incSpecChars.TabIndex = 91
        Me.cb_incSpecChars.UseVisualStyleBackColor = True
        Me.cb_incSpecChars.Visible = False
        '
        'txt_searchText_title
        '
        Me.txt_searchText_title.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_searchText_title.ImeMode = System.Windows.Forms.ImeMode.Hangul
        Me.txt_searchText_title.Location = New System.Drawing.Point(46, 463)
        Me.txt_searchText_title.Margin = New System.Windows.Forms.Padding(0)
        Me.txt_searchText_title.Name = "txt_searchText_title"
        Me.txt_searchText_title.Properties.Appearance.Font = New System.Drawing.Font("굴림", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_searchText_title.Properties.Appearance.ForeColor = System.Drawing.Color.Black
        Me.txt_searchText_title.Properties.Appearance.Options.UseFont = True
        Me.txt_searchText_title.Properties.Appearance.Options.UseForeColor = True
        Me.txt_searchText_title.Properties.AppearanceDisabled.Options.UseFont = True
        Me.txt_searchText_title.Properties.AppearanceFocused.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_searchText_title.Properties.AppearanceFocused.Options.UseFont = True
        Me.txt_searchText_title.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.txt_searchText_title.Properties.AutoHeight = False
        Me.txt_searchText_title.Properties.NullValuePrompt = "단어를 입력하세요"
        Me.txt_searchText_title.Properties.NullValuePromptShowForEmptyValue = True
        Me.txt_searchText_title.Size = New System.Drawing.Size(17, 23)
        Me.txt_searchText_title.StyleController = Me.LayoutControl1
        Me.txt_searchText_title.TabIndex = 90
        Me.txt_searchText_title.Visible = False
        '
        'txt_searchText_contents
        '
        Me.txt_searchText_contents.ImeMode = System.Windows.Forms.ImeMode.Hangul
        Me.txt_searchText_contents.Location = New System.Drawing.Point(25, 463)
        Me.txt_searchText_contents.Margin = New System.Windows.Forms.Padding(0)
        Me.txt_searchText_contents.Name = "txt_searchText_contents"
        Me.txt_searchText_contents.Properties.Appearance.Font = New System.Drawing.Font("굴림", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_searchText_contents.Properties.Appearance.ForeColor = System.Drawing.Color.Black
        Me.txt_searchText_contents.Properties.Appearance.Options.UseFont = True
        Me.txt_searchText_contents.Properties.Appearance.Options.UseForeColor = True
        Me.txt_searchText_contents.Properties.AppearanceDisabled.Options.UseFont = True
        Me.txt_searchText_contents.Properties.AppearanceFocused.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_searchText_contents.Properties.AppearanceFocused.Options.UseFont = True
        Me.txt_searchText_contents.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.txt_searchText_contents.Properties.AutoHeight = False
        Me.txt_searchText_contents.Properties.NullValuePrompt = "단어를 입력하세요.  [OR : 더하기(+), AND : 별표(*)]"
        Me.txt_searchText_contents.Properties.NullValuePromptShowForEmptyValue = True
        Me.txt_searchText_contents.Size = New System.Drawing.Size(17, 23)
        Me.txt_searchText_contents.StyleController = Me.LayoutControl1
        Me.txt_searchText_contents.TabIndex = 9
        Me.txt_searchText_contents.Visible = False
        '
        'txt_searchText_except
        '
        Me.txt_searchText_except.ImeMode = System.Windows.Forms.ImeMode.Hangul
        Me.txt_searchText_except.Location = New System.Drawing.Point(5, 463)
        Me.txt_searchText_except.Margin = New System.Windows.Forms.Padding(0)
        Me.txt_searchText_except.Name = "txt_searchText_except"
        Me.txt_searchText_except.Properties.Appearance.Font = New System.Drawing.Font("굴림", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_searchText_except.Properties.Appearance.ForeColor = System.Drawing.Color.Black
        Me.txt_searchText_except.Properties.Appearance.Options.UseFont = True
        Me.txt_searchText_except.Properties.Appearance.Options.UseForeColor = True
        Me.txt_searchText_except.Properties.AppearanceDisabled.Options.UseFont = True
        Me.txt_searchText_except.Properties.AppearanceFocused.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_searchText_except.Properties.AppearanceFocused.Options.UseFont = True
        Me.txt_searchText_except.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.txt_searchText_except.Properties.AutoHeight = False
        Me.txt_searchText_except.Properties.NullValuePrompt = "단어를 입력하세요.  [OR : 더하기(+)]"
        Me.txt_searchText_except.Properties.NullValuePromptShowForEmptyValue = True
        Me.txt_searchText_except.Size = New System.Drawing.Size(16, 23)
        Me.txt_searchText_except.StyleController = Me.LayoutControl1
        Me.txt_searchText_except.TabIndex = 10
        '
        'btn_saveExcel
        '
        Me.btn_saveExcel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_saveExcel.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.btn_saveExcel.BackgroundImage = CType(resources.GetObject("btn_saveExcel.BackgroundImage"), System.Drawing.Image)
        Me.btn_saveExcel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_saveExcel.FlatAppearance.BorderSize = 0
        Me.btn_saveExcel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_saveExcel.Location = New System.Drawing.Point(574, 461)
        Me.btn_saveExcel.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_saveExcel.Name = "btn_saveExcel"
        Me.btn_saveExcel.Size = New System.Drawing.Size(110, 27)
        Me.btn_saveExcel.TabIndex = 35
        Me.btn_saveExcel.Text = "목록 저장(*.xls)"
        Me.btn_saveExcel.UseVisualStyleBackColor = False
        '
        'txt_originalLawName
        '
        Me.txt_originalLawName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_originalLawName.Location = New System.Drawing.Point(73, 4)
        Me.txt_originalLawName.Margin = New System.Windows.Forms.Padding(0)
        Me.txt_originalLawName.Name = "txt_originalLawName"
        Me.txt_originalLawName.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_originalLawName.Properties.Appearance.Options.UseFont = True
        Me.txt_originalLawName.Properties.AppearanceDisabled.Options.UseFont = True
        Me.txt_originalLawName.Properties.AppearanceFocused.Options.UseFont = True
        Me.txt_originalLawName.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.txt_originalLawName.Properties.AutoHeight = False
        Me.txt_originalLawName.Properties.NullValuePrompt = "대상 법령이 없습니다."
        Me.txt_originalLawName.Properties.NullValuePromptShowForEmptyValue = True
        Me.txt_originalLawName.Size = New System.Drawing.Size(651, 28)
        Me.txt_originalLawName.StyleController = Me.LayoutControl1
        Me.txt_originalLawName.TabIndex = 4
        '
        'LabelControl4
        '
        Me.LabelControl4.Appearance.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.LabelControl4.Location = New System.Drawing.Point(8, 35)
        Me.LabelControl4.Name = "LabelControl4"
        Me.LabelControl4.Size = New System.Drawing.Size(60, 31)
        Me.LabelControl4.StyleController = Me.LayoutControl1
        Me.LabelControl4.TabIndex = 85
        Me.LabelControl4.Text = "대상조문"
        '
        'lbl_TotalCount
        '
        Me.lbl_TotalCount.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbl_TotalCount.Location = New System.Drawing.Point(234, 463)
        Me.lbl_TotalCount.Name = "lbl_TotalCount"
        Me.lbl_TotalCount.Size = New System.Drawing.Size(218, 23)
        Me.lbl_TotalCount.TabIndex = 88
        Me.lbl_TotalCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.LabelControl1.Location = New System.Drawing.Point(8, 5)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(60, 26)
        Me.LabelControl1.StyleController = Me.LayoutControl1
        Me.LabelControl1.TabIndex = 81
        Me.LabelControl1.Text = "법  령  명"
        '
        'bt_search
        '
        Me.bt_search.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.bt_search.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.bt_search.BackgroundImage = CType(resources.GetObject("bt_search.BackgroundImage"), System.Drawing.Image)
        Me.bt_search.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.bt_search.FlatAppearance.BorderSize = 0
        Me.bt_search.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.bt_search.Location = New System.Drawing.Point(734, 3)
        Me.bt_search.Name = "bt_search"
        Me.bt_search.Size = New System.Drawing.Size(80, 65)
        Me.bt_search.TabIndex = 32
        Me.bt_search.Text = "조회"
        Me.bt_search.UseVisualStyleBackColor = False
        '
        'grd_joContentsList
        '
        Me.grd_joContentsList.Location = New System.Drawing.Point(3, 70)
        Me.grd_joContentsList.MainView = Me.gv_joContentsList
        Me.grd_joContentsList.Margin = New System.Windows.Forms.Padding(0)
        Me.grd_joContentsList.Name = "grd_joContentsList"
        Me.grd_joContentsList.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemRichTextEdit1})
        Me.grd_joContentsList.Size = New System.Drawing.Size(811, 389)
        Me.grd_joContentsList.TabIndex = 77
        Me.grd_joContentsList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gv_joContentsList})
        '
        'gv_joContentsList
        '
        Me.gv_joContentsList.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.col_seq, Me.col_title_desc, Me.col_contType, Me.col_index_desc, Me.col_lsid, Me.col_lsclscd, Me.col_jomun, Me.col_ancinfo, Me.col_bylurl_list, Me.col_title, Me.col_doc_type, Me.col_index_map})
        Me.gv_joContentsList.GridControl = Me.grd_joContentsList
        Me.gv_joContentsList.Name = "gv_joContentsList"
        Me.gv_joContentsList.OptionsView.ShowGroupPanel = False
        Me.gv_joContentsList.RowHeight = 45
        '
        'col_seq
        '
        Me.col_seq.AppearanceCell.Options.UseTextOptions = True
        Me.col_seq.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_seq.AppearanceCell.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.col_seq.Caption = "번호"
        Me.col_seq.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.col_seq.FieldName = "col_seq"
        Me.col_seq.ImageAlignment = System.Drawing.StringAlignment.Center
        Me.col_seq.MaxWidth = 35
        Me.col_seq.MinWidth = 35
        Me.col_seq.Name = "col_seq"
        Me.col_seq.OptionsColumn.AllowEdit = False
        Me.col_seq.OptionsColumn.AllowSize = False
        Me.col_seq.OptionsColumn.FixedWidth = True
        Me.col_seq.Visible = True
        Me.col_seq.VisibleIndex = 0
        Me.col_seq.Width = 30
        '
        'col_title_desc
        '
        Me.col_title_desc.AppearanceCell.Options.UseTextOptions = True
        Me.col_title_desc.AppearanceCell.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.col_title_desc.Caption = "법령명"
        Me.col_title_desc.ColumnEdit = Me.RepositoryItemRichTextEdit1
        Me.col_title_desc.FieldName = "col_title_desc"
        Me.col_title_desc.MinWidth = 400
        Me.col_title_desc.Name = "col_title_desc"
        Me.col_title_desc.OptionsColumn.AllowEdit = False
        Me.col_title_desc.OptionsColumn.ReadOnly = True
        Me.col_title_desc.Visible = True
        Me.col_title_desc.VisibleIndex = 1
        Me.col_title_desc.Width = 431
        '
        'RepositoryItemRichTextEdit1
        '
        Me.RepositoryItemRichTextEdit1.Name = "RepositoryItemRichTextEdit1"
        Me.RepositoryItemRichTextEdit1.ShowCaretInReadOnly = False
        '
        'col_contType
        '
        Me.col_contType.AppearanceCell.Options.UseTextOptions = True
        Me.col_contType.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_contType.Caption = "유형"
        Me.col_contType.ColumnEdit = Me.RepositoryItemMemoEdit1
        Me.col_contType.FieldName = "col_contType"
        Me.col_contType.MinWidth = 50
        Me.col_contType.Name = "col_contType"
        Me.col_contType.OptionsColumn.AllowEdit = False
        Me.col_contType.OptionsColumn.ReadOnly = True
        Me.col_contType.Visible = True
        Me.col_contType.VisibleIndex = 2
        Me.col_contType.Width = 54
        '
        'col_index_desc
        '
        Me.col_index_desc.Caption = "조문 번호"
        Me.col_index_desc.ColumnEdit = Me.RepositoryItemMemoEdit1
        Me.col_index_desc.FieldName = "col_index_desc"
        Me.col_index_desc.MinWidth = 150
        Me.col_index_desc.Name = "col_index_desc"
        Me.col_index_desc.OptionsColumn.AllowEdit = False
        Me.col_index_desc.OptionsColumn.ReadOnly = True
        Me.col_index_desc.Visible = True
        Me.col_index_desc.VisibleIndex = 3
        Me.col_index_desc.Width = 278
        '
        'col_lsid
        '
        Me.col_lsid.Caption = "col_lsid"
        Me.col_lsid.FieldName = "col_lsid"
        Me.col_lsid.Name = "col_lsid"
        '
        'col_lsclscd
        '
        Me.col_lsclscd.Caption = "col_lsclscd"
        Me.col_lsclscd.FieldName = "col_lsclscd"
        Me.col_lsclscd.Name = "col_lsclscd"
        '
        'col_jomun
        '
        Me.col_jomun.FieldName = "col_jomun"
        Me.col_jomun.Name = "col_jomun"
        '
        'col_ancinfo
        '
        Me.col_ancinfo.Caption = "col_ancinfo"
        Me.col_ancinfo.FieldName = "col_ancinfo"
        Me.col_ancinfo.Name = "col_ancinfo"
        '
        'col_bylurl_list
        '
        Me.col_bylurl_list.Caption = "col_bylurl_list"
        Me.col_bylurl_list.FieldName = "col_bylurl_list"
        Me.col_bylurl_list.Name = "col_bylurl_list"
        '
        'col_title
        '
        Me.col_title.FieldName = "col_title"
        Me.col_title.Name = "col_title"
        '
        'col_doc_type
        '
        Me.col_doc_type.FieldName = "col_doc_type"
        Me.col_doc_type.Name = "col_doc_type"
        '
        'col_index_map
        '
        Me.col_index_map.Caption = "col_index_map"
        Me.col_index_map.FieldName = "col_index_map"
        Me.col_index_map.Name = "col_index_map"
        '
        'btn_saveHwp
        '
        Me.btn_saveHwp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_saveHwp.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.btn_saveHwp.BackgroundImage = CType(resources.GetObject("btn_saveHwp.BackgroundImage"), System.Drawing.Image)
        Me.btn_saveHwp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_saveHwp.FlatAppearance.BorderSize = 0
        Me.btn_saveHwp.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_saveHwp.Location = New System.Drawing.Point(694, 461)
        Me.btn_saveHwp.Name = "btn_saveHwp"
        Me.btn_saveHwp.Size = New System.Drawing.Size(110, 27)
        Me.btn_saveHwp.TabIndex = 36
        Me.btn_saveHwp.Text = "저장 (*.hwpx)"
        Me.btn_saveHwp.UseVisualStyleBackColor = False
        '
        'btn_viewOnPopup
        '
        Me.btn_viewOnPopup.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_viewOnPopup.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.btn_viewOnPopup.BackgroundImage = CType(resources.GetObject("btn_viewOnPopup.BackgroundImage"), System.Drawing.Image)
        Me.btn_viewOnPopup.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_viewOnPopup.FlatAppearance.BorderSize = 0
        Me.btn_viewOnPopup.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_viewOnPopup.Location = New System.Drawing.Point(454, 461)
        Me.btn_viewOnPopup.Name = "btn_viewOnPopup"
        Me.btn_viewOnPopup.Size = New System.Drawing.Size(110, 27)
        Me.btn_viewOnPopup.TabIndex = 34
        Me.btn_viewOnPopup.Text = "내용보기"
        Me.btn_viewOnPopup.UseVisualStyleBackColor = False
        Me.btn_viewOnPopup.Visible = False
        '
        'LayoutControlItem28
        '
        Me.LayoutControlItem28.CustomizationFormText = "LayoutControlItem28"
        Me.LayoutControlItem28.Location = New System.Drawing.Point(58, 48)
        Me.LayoutControlItem28.Name = "LayoutControlItem28"
        Me.LayoutControlItem28.Size = New System.Drawing.Size(310, 25)
        Me.LayoutControlItem28.Text = "LayoutControlItem28"
        Me.LayoutControlItem28.TextSize = New System.Drawing.Size(50, 20)
        Me.LayoutControlItem28.TextToControlDistance = 5
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.CaptionImagePadding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup1.CustomizationFormText = "LayoutControlGroup1"
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlGroup2})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(817, 491)
        Me.LayoutControlGroup1.Text = "LayoutControlGroup1"
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlGroup2
        '
        Me.LayoutControlGroup2.CustomizationFormText = "LayoutControlGroup2"
        Me.LayoutControlGroup2.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlGroup3})
        Me.LayoutControlGroup2.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup2.Name = "LayoutControlGroup2"
        Me.LayoutControlGroup2.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup2.Size = New System.Drawing.Size(817, 491)
        Me.LayoutControlGroup2.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup2.Text = "LayoutControlGroup2"
        Me.LayoutControlGroup2.TextVisible = False
        '
        'LayoutControlGroup3
        '
        Me.LayoutControlGroup3.CaptionImagePadding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup3.CustomizationFormText = "LayoutControlGroup3"
        Me.LayoutControlGroup3.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlGroup5, Me.LayoutControlGroup6, Me.LayoutControlGroup7})
        Me.LayoutControlGroup3.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup3.Name = "LayoutControlGroup3"
        Me.LayoutControlGroup3.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup3.Size = New System.Drawing.Size(815, 489)
        Me.LayoutControlGroup3.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup3.Text = "LayoutControlGroup3"
        Me.LayoutControlGroup3.TextVisible = False
        '
        'LayoutControlGroup5
        '
        Me.LayoutControlGroup5.CustomizationFormText = "LayoutControlGroup5"
        Me.LayoutControlGroup5.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem4, Me.EmptySpaceItem6, Me.LayoutControlItem22, Me.LayoutControlItem5, Me.LayoutControlItem15, Me.EmptySpaceItem4, Me.LayoutControlItem6})
        Me.LayoutControlGroup5.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup5.Name = "LayoutControlGroup5"
        Me.LayoutControlGroup5.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup5.Size = New System.Drawing.Size(813, 67)
        Me.LayoutControlGroup5.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup5.Text = "LayoutControlGroup5"
        Me.LayoutControlGroup5.TextVisible = False
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.bt_search
        Me.LayoutControlItem4.CustomizationFormText = "LayoutControlItem4"
        Me.LayoutControlItem4.Location = New System.Drawing.Point(731, 0)
        Me.LayoutControlItem4.MaxSize = New System.Drawing.Size(80, 65)
        Me.LayoutControlItem4.MinSize = New System.Drawing.Size(80, 65)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem4.Size = New System.Drawing.Size(80, 65)
        Me.LayoutControlItem4.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem4.Text = "LayoutControlItem4"
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextToControlDistance = 0
        Me.LayoutControlItem4.TextVisible = False
        '
        'EmptySpaceItem6
        '
        Me.EmptySpaceItem6.AllowHotTrack = False
        Me.EmptySpaceItem6.CustomizationFormText = "EmptySpaceItem6"
        Me.EmptySpaceItem6.Location = New System.Drawing.Point(721, 30)
        Me.EmptySpaceItem6.MaxSize = New System.Drawing.Size(10, 0)
        Me.EmptySpaceItem6.MinSize = New System.Drawing.Size(10, 20)
        Me.EmptySpaceItem6.Name = "EmptySpaceItem6"
        Me.EmptySpaceItem6.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.EmptySpaceItem6.Size = New System.Drawing.Size(10, 35)
        Me.EmptySpaceItem6.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem6.Text = "EmptySpaceItem6"
        Me.EmptySpaceItem6.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem22
        '
        Me.LayoutControlItem22.Control = Me.LabelControl4
        Me.LayoutControlItem22.CustomizationFormText = "LayoutControlItem22"
        Me.LayoutControlItem22.Location = New System.Drawing.Point(0, 30)
        Me.LayoutControlItem22.MinSize = New System.Drawing.Size(62, 16)
        Me.LayoutControlItem22.Name = "LayoutControlItem22"
        Me.LayoutControlItem22.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem22.Size = New System.Drawing.Size(70, 35)
        Me.LayoutControlItem22.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem22.Spacing = New DevExpress.XtraLayout.Utils.Padding(5, 5, 2, 2)
        Me.LayoutControlItem22.Text = "LayoutControlItem22"
        Me.LayoutControlItem22.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem22.TextToControlDistance = 0
        Me.LayoutControlItem22.TextVisible = False
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.Control = Me.LabelControl1
        Me.LayoutControlItem5.CustomizationFormText = "LayoutControlItem5"
        Me.LayoutControlItem5.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem5.MaxSize = New System.Drawing.Size(70, 30)
        Me.LayoutControlItem5.MinSize = New System.Drawing.Size(70, 30)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem5.Size = New System.Drawing.Size(70, 30)
        Me.LayoutControlItem5.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem5.Spacing = New DevExpress.XtraLayout.Utils.Padding(5, 5, 2, 2)
        Me.LayoutControlItem5.Text = "LayoutControlItem5"
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem5.TextToControlDistance = 0
        Me.LayoutControlItem5.TextVisible = False
        '
        'LayoutControlItem15
        '
        Me.LayoutControlItem15.Control = Me.txt_originalLawName
        Me.LayoutControlItem15.CustomizationFormText = "LayoutControlItem15"
        Me.LayoutControlItem15.Location = New System.Drawing.Point(70, 0)
        Me.LayoutControlItem15.MinSize = New System.Drawing.Size(50, 30)
        Me.LayoutControlItem15.Name = "LayoutControlItem15"
        Me.LayoutControlItem15.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 1, 1)
        Me.LayoutControlItem15.Size = New System.Drawing.Size(651, 30)
        Me.LayoutControlItem15.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem15.Text = "LayoutControlItem15"
        Me.LayoutControlItem15.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem15.TextToControlDistance = 0
        Me.LayoutControlItem15.TextVisible = False
        '
        'EmptySpaceItem4
        '
        Me.EmptySpaceItem4.AllowHotTrack = False
        Me.EmptySpaceItem4.CustomizationFormText = "EmptySpaceItem4"
        Me.EmptySpaceItem4.Location = New System.Drawing.Point(721, 0)
        Me.EmptySpaceItem4.MaxSize = New System.Drawing.Size(10, 27)
        Me.EmptySpaceItem4.MinSize = New System.Drawing.Size(10, 27)
        Me.EmptySpaceItem4.Name = "EmptySpaceItem4"
        Me.EmptySpaceItem4.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.EmptySpaceItem4.Size = New System.Drawing.Size(10, 30)
        Me.EmptySpaceItem4.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem4.Text = "EmptySpaceItem4"
        Me.EmptySpaceItem4.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.Control = Me.txt_referIndexList
        Me.LayoutControlItem6.CustomizationFormText = "LayoutControlItem6"
        Me.LayoutControlItem6.Location = New System.Drawing.Point(70, 30)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem6.Size = New System.Drawing.Size(651, 35)
        Me.LayoutControlItem6.Text = "LayoutControlItem6"
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem6.TextToControlDistance = 0
        Me.LayoutControlItem6.TextVisible = False
        '
        'LayoutControlGroup6
        '
        Me.LayoutControlGroup6.CustomizationFormText = "LayoutControlGroup6"
        Me.LayoutControlGroup6.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem3})
        Me.LayoutControlGroup6.Location = New System.Drawing.Point(0, 67)
        Me.LayoutControlGroup6.Name = "LayoutControlGroup6"
        Me.LayoutControlGroup6.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup6.Size = New System.Drawing.Size(813, 391)
        Me.LayoutControlGroup6.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup6.Text = "LayoutControlGroup6"
        Me.LayoutControlGroup6.TextVisible = False
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.grd_joContentsList
        Me.LayoutControlItem3.CustomizationFormText = "LayoutControlItem3"
        Me.LayoutControlItem3.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem3.MinSize = New System.Drawing.Size(100, 20)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem3.Size = New System.Drawing.Size(811, 389)
        Me.LayoutControlItem3.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem3.Text = "LayoutControlItem3"
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextToControlDistance = 0
        Me.LayoutControlItem3.TextVisible = False
        '
        'LayoutControlGroup7
        '
        Me.LayoutControlGroup7.CaptionImagePadding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup7.CustomizationFormText = "LayoutControlGroup7"
        Me.LayoutControlGroup7.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem2, Me.LayoutControlItem14, Me.LayoutControlItem1, Me.EmptySpaceItem5, Me.LayoutControlItem30, Me.EmptySpaceItem7, Me.EmptySpaceItem8, Me.LayoutControlItem7, Me.LayoutControlItem8, Me.LayoutControlItem9, Me.LayoutControlItem11, Me.LayoutControlItem12, Me.LayoutControlItem13, Me.LayoutControlItem10, Me.LayoutControlItem16, Me.LayoutControlItem17, Me.LayoutControlItem18})
        Me.LayoutControlGroup7.Location = New System.Drawing.Point(0, 458)
        Me.LayoutControlGroup7.Name = "LayoutControlGroup7"
        Me.LayoutControlGroup7.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup7.Size = New System.Drawing.Size(813, 29)
        Me.LayoutControlGroup7.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup7.Text = "LayoutControlGroup7"
        Me.LayoutControlGroup7.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.btn_saveHwp
        Me.LayoutControlItem2.CustomizationFormText = "LayoutControlItem2"
        Me.LayoutControlItem2.Location = New System.Drawing.Point(691, 0)
        Me.LayoutControlItem2.MaxSize = New System.Drawing.Size(110, 27)
        Me.LayoutControlItem2.MinSize = New System.Drawing.Size(110, 27)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem2.Size = New System.Drawing.Size(110, 27)
        Me.LayoutControlItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem2.Text = "LayoutControlItem2"
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextToControlDistance = 0
        Me.LayoutControlItem2.TextVisible = False
        '
        'LayoutControlItem14
        '
        Me.LayoutControlItem14.Control = Me.lbl_TotalCount
        Me.LayoutControlItem14.CustomizationFormText = "LayoutControlItem14"
        Me.LayoutControlItem14.Location = New System.Drawing.Point(229, 0)
        Me.LayoutControlItem14.MaxSize = New System.Drawing.Size(0, 27)
        Me.LayoutControlItem14.MinSize = New System.Drawing.Size(24, 27)
        Me.LayoutControlItem14.Name = "LayoutControlItem14"
        Me.LayoutControlItem14.Size = New System.Drawing.Size(222, 27)
        Me.LayoutControlItem14.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem14.Text = "LayoutControlItem14"
        Me.LayoutControlItem14.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem14.TextToControlDistance = 0
        Me.LayoutControlItem14.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.btn_viewOnPopup
        Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(451, 0)
        Me.LayoutControlItem1.MaxSize = New System.Drawing.Size(110, 27)
        Me.LayoutControlItem1.MinSize = New System.Drawing.Size(110, 27)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem1.Size = New System.Drawing.Size(110, 27)
        Me.LayoutControlItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem1.Text = "LayoutControlItem1"
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextToControlDistance = 0
        Me.LayoutControlItem1.TextVisible = False
        Me.LayoutControlItem1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'EmptySpaceItem5
        '
        Me.EmptySpaceItem5.AllowHotTrack = False
        Me.EmptySpaceItem5.CustomizationFormText = "EmptySpaceItem5"
        Me.EmptySpaceItem5.Location = New System.Drawing.Point(681, 0)
        Me.EmptySpaceItem5.MaxSize = New System.Drawing.Size(10, 27)
        Me.EmptySpaceItem5.MinSize = New System.Drawing.Size(10, 27)
        Me.EmptySpaceItem5.Name = "EmptySpaceItem5"
        Me.EmptySpaceItem5.Size = New System.Drawing.Size(10, 27)
        Me.EmptySpaceItem5.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem5.Text = "EmptySpaceItem5"
        Me.EmptySpaceItem5.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem30
        '
        Me.LayoutControlItem30.Control = Me.btn_saveExcel
        Me.LayoutControlItem30.CustomizationFormText = "LayoutControlItem30"
        Me.LayoutControlItem30.Location = New System.Drawing.Point(571, 0)
        Me.LayoutControlItem30.MaxSize = New System.Drawing.Size(110, 27)
        Me.LayoutControlItem30.MinSize = New System.Drawing.Size(110, 27)
        Me.LayoutControlItem30.Name = "LayoutControlItem30"
        Me.LayoutControlItem30.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem30.Size = New System.Drawing.Size(110, 27)
        Me.LayoutControlItem30.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem30.Text = "LayoutControlItem30"
        Me.LayoutControlItem30.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem30.TextToControlDistance = 0
        Me.LayoutControlItem30.TextVisible = False
        '
        'EmptySpaceItem7
        '
        Me.EmptySpaceItem7.AllowHotTrack = False
        Me.EmptySpaceItem7.CustomizationFormText = "EmptySpaceItem7"
        Me.EmptySpaceItem7.Location = New System.Drawing.Point(561, 0)
        Me.EmptySpaceItem7.MaxSize = New System.Drawing.Size(10, 27)
        Me.EmptySpaceItem7.MinSize = New System.Drawing.Size(10, 27)
        Me.EmptySpaceItem7.Name = "EmptySpaceItem7"
        Me.EmptySpaceItem7.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.EmptySpaceItem7.Size = New System.Drawing.Size(10, 27)
        Me.EmptySpaceItem7.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem7.Text = "EmptySpaceItem7"
        Me.EmptySpaceItem7.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem8
        '
        Me.EmptySpaceItem8.AllowHotTrack = False
        Me.EmptySpaceItem8.CustomizationFormText = "EmptySpaceItem8"
        Me.EmptySpaceItem8.Location = New System.Drawing.Point(801, 0)
        Me.EmptySpaceItem8.MaxSize = New System.Drawing.Size(10, 27)
        Me.EmptySpaceItem8.MinSize = New System.Drawing.Size(10, 27)
        Me.EmptySpaceItem8.Name = "EmptySpaceItem8"
        Me.EmptySpaceItem8.Size = New System.Drawing.Size(10, 27)
        Me.EmptySpaceItem8.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem8.Text = "EmptySpaceItem8"
        Me.EmptySpaceItem8.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem7
        '
        Me.LayoutControlItem7.Control = Me.txt_searchText_except
        Me.LayoutControlItem7.CustomizationFormText = "LayoutControlItem7"
        Me.LayoutControlItem7.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem7.MinSize = New System.Drawing.Size(1, 1)
        Me.LayoutControlItem7.Name = "LayoutControlItem7"
        Me.LayoutControlItem7.Size = New System.Drawing.Size(20, 27)
        Me.LayoutControlItem7.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem7.Text = "LayoutControlItem7"
        Me.LayoutControlItem7.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem7.TextToControlDistance = 0
        Me.LayoutControlItem7.TextVisible = False
        Me.LayoutControlItem7.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'LayoutControlItem8
        '
        Me.LayoutControlItem8.Control = Me.txt_searchText_contents
        Me.LayoutControlItem8.CustomizationFormText = "LayoutControlItem8"
        Me.LayoutControlItem8.Location = New System.Drawing.Point(20, 0)
        Me.LayoutControlItem8.MinSize = New System.Drawing.Size(1, 1)
        Me.LayoutControlItem8.Name = "LayoutControlItem8"
        Me.LayoutControlItem8.Size = New System.Drawing.Size(21, 27)
        Me.LayoutControlItem8.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem8.Text = "LayoutControlItem8"
        Me.LayoutControlItem8.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem8.TextToControlDistance = 0
        Me.LayoutControlItem8.TextVisible = False
        Me.LayoutControlItem8.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'LayoutControlItem9
        '
        Me.LayoutControlItem9.Control = Me.txt_searchText_title
        Me.LayoutControlItem9.CustomizationFormText = "LayoutControlItem9"
        Me.LayoutControlItem9.Location = New System.Drawing.Point(41, 0)
        Me.LayoutControlItem9.MinSize = New System.Drawing.Size(1, 1)
        Me.LayoutControlItem9.Name = "LayoutControlItem9"
        Me.LayoutControlItem9.Size = New System.Drawing.Size(21, 27)
        Me.LayoutControlItem9.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem9.Text = "LayoutControlItem9"
        Me.LayoutControlItem9.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem9.TextToControlDistance = 0
        Me.LayoutControlItem9.TextVisible = False
        Me.LayoutControlItem9.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'LayoutControlItem11
        '
        Me.LayoutControlItem11.Control = Me.cb_selectIncludeContents
        Me.LayoutControlItem11.CustomizationFormText = "LayoutControlItem11"
        Me.LayoutControlItem11.Location = New System.Drawing.Point(62, 0)
        Me.LayoutControlItem11.MinSize = New System.Drawing.Size(24, 24)
        Me.LayoutControlItem11.Name = "LayoutControlItem11"
        Me.LayoutControlItem11.Size = New System.Drawing.Size(24, 27)
        Me.LayoutControlItem11.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem11.Text = "LayoutControlItem11"
        Me.LayoutControlItem11.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem11.TextToControlDistance = 0
        Me.LayoutControlItem11.TextVisible = False
        Me.LayoutControlItem11.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'LayoutControlItem12
        '
        Me.LayoutControlItem12.Control = Me.cb_banAllJoContents
        Me.LayoutControlItem12.CustomizationFormText = "LayoutControlItem12"
        Me.LayoutControlItem12.Location = New System.Drawing.Point(86, 0)
        Me.LayoutControlItem12.MinSize = New System.Drawing.Size(24, 24)
        Me.LayoutControlItem12.Name = "LayoutControlItem12"
        Me.LayoutControlItem12.Size = New System.Drawing.Size(24, 27)
        Me.LayoutControlItem12.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem12.Text = "LayoutControlItem12"
        Me.LayoutControlItem12.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem12.TextToControlDistance = 0
        Me.LayoutControlItem12.TextVisible = False
        Me.LayoutControlItem12.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'LayoutControlItem13
        '
        Me.LayoutControlItem13.Control = Me.cb_incSpecChars
        Me.LayoutControlItem13.CustomizationFormText = "LayoutControlItem13"
        Me.LayoutControlItem13.Location = New System.Drawing.Point(110, 0)
        Me.LayoutControlItem13.MinSize = New System.Drawing.Size(24, 24)
        Me.LayoutControlItem13.Name = "LayoutControlItem13"
        Me.LayoutControlItem13.Size = New System.Drawing.Size(24, 27)
        Me.LayoutControlItem13.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem13.Text = "LayoutControlItem13"
        Me.LayoutControlItem13.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem13.TextToControlDistance = 0
        Me.LayoutControlItem13.TextVisible = False
        Me.LayoutControlItem13.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'LayoutControlItem10
        '
        Me.LayoutControlItem10.Control = Me.cb_searchWholeIndex
        Me.LayoutControlItem10.CustomizationFormText = "LayoutControlItem10"
        Me.LayoutControlItem10.Location = New System.Drawing.Point(134, 0)
        Me.LayoutControlItem10.Name = "LayoutControlItem10"
        Me.LayoutControlItem10.Size = New System.Drawing.Size(24, 27)
        Me.LayoutControlItem10.Text = "LayoutControlItem10"
        Me.LayoutControlItem10.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem10.TextToControlDistance = 0
        Me.LayoutControlItem10.TextVisible = False
        Me.LayoutControlItem10.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'LayoutControlItem16
        '
        Me.LayoutControlItem16.Control = Me.cb_LawType
        Me.LayoutControlItem16.CustomizationFormText = "LayoutControlItem16"
        Me.LayoutControlItem16.Location = New System.Drawing.Point(158, 0)
        Me.LayoutControlItem16.MinSize = New System.Drawing.Size(14, 14)
        Me.LayoutControlItem16.Name = "LayoutControlItem16"
        Me.LayoutControlItem16.Size = New System.Drawing.Size(24, 27)
        Me.LayoutControlItem16.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem16.Text = "LayoutControlItem16"
        Me.LayoutControlItem16.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem16.TextToControlDistance = 0
        Me.LayoutControlItem16.TextVisible = False
        Me.LayoutControlItem16.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'LayoutControlItem17
        '
        Me.LayoutControlItem17.Control = Me.cb_LawSubType
        Me.LayoutControlItem17.CustomizationFormText = "LayoutControlItem17"
        Me.LayoutControlItem17.Location = New System.Drawing.Point(182, 0)
        Me.LayoutControlItem17.MinSize = New System.Drawing.Size(14, 14)
        Me.LayoutControlItem17.Name = "LayoutControlItem17"
        Me.LayoutControlItem17.Size = New System.Drawing.Size(22, 27)
        Me.LayoutControlItem17.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem17.Text = "LayoutControlItem17"
        Me.LayoutControlItem17.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem17.TextToControlDistance = 0
        Me.LayoutControlItem17.TextVisible = False
        Me.LayoutControlItem17.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'LayoutControlItem18
        '
        Me.LayoutControlItem18.Control = Me.cb_orgcd
        Me.LayoutControlItem18.CustomizationFormText = "LayoutControlItem18"
        Me.LayoutControlItem18.Location = New System.Drawing.Point(204, 0)
        Me.LayoutControlItem18.MinSize = New System.Drawing.Size(14, 14)
        Me.LayoutControlItem18.Name = "LayoutControlItem18"
        Me.LayoutControlItem18.Size = New System.Drawing.Size(25, 27)
        Me.LayoutControlItem18.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem18.Text = "LayoutControlItem18"
        Me.LayoutControlItem18.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem18.TextToControlDistance = 0
        Me.LayoutControlItem18.TextVisible = False
        Me.LayoutControlItem18.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'EmptySpaceItem10
        '
        Me.EmptySpaceItem10.AllowHotTrack = False
        Me.EmptySpaceItem10.CustomizationFormText = "EmptySpaceItem1"
        Me.EmptySpaceItem10.Location = New System.Drawing.Point(58, 0)
        Me.EmptySpaceItem10.MaxSize = New System.Drawing.Size(10, 27)
        Me.EmptySpaceItem10.MinSize = New System.Drawing.Size(10, 27)
        Me.EmptySpaceItem10.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem10.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.EmptySpaceItem10.Size = New System.Drawing.Size(10, 27)
        Me.EmptySpaceItem10.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem10.Text = "EmptySpaceItem1"
        Me.EmptySpaceItem10.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem13
        '
        Me.EmptySpaceItem13.AllowHotTrack = False
        Me.EmptySpaceItem13.CustomizationFormText = "EmptySpaceItem4"
        Me.EmptySpaceItem13.Location = New System.Drawing.Point(58, 0)
        Me.EmptySpaceItem13.MaxSize = New System.Drawing.Size(10, 27)
        Me.EmptySpaceItem13.MinSize = New System.Drawing.Size(10, 27)
        Me.EmptySpaceItem13.Name = "EmptySpaceItem4"
        Me.EmptySpaceItem13.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.EmptySpaceItem13.Size = New System.Drawing.Size(10, 27)
        Me.EmptySpaceItem13.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem13.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 2)
        Me.EmptySpaceItem13.Text = "EmptySpaceItem4"
        Me.EmptySpaceItem13.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem11
        '
        Me.EmptySpaceItem11.AllowHotTrack = False
        Me.EmptySpaceItem11.CustomizationFormText = "EmptySpaceItem15"
        Me.EmptySpaceItem11.Location = New System.Drawing.Point(58, 27)
        Me.EmptySpaceItem11.Name = "EmptySpaceItem15"
        Me.EmptySpaceItem11.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.EmptySpaceItem11.Size = New System.Drawing.Size(10, 23)
        Me.EmptySpaceItem11.Text = "EmptySpaceItem15"
        Me.EmptySpaceItem11.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.CustomizationFormText = "EmptySpaceItem6"
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(631, 30)
        Me.EmptySpaceItem1.MinSize = New System.Drawing.Size(100, 20)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem6"
        Me.EmptySpaceItem1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(103, 130)
        Me.EmptySpaceItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem1.Text = "EmptySpaceItem6"
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'uReferLawSearch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl1)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "uReferLawSearch"
        Me.Size = New System.Drawing.Size(817, 491)
        CType(Me.RepositoryItemMemoEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.txt_referIndexList.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cb_orgcd.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cb_LawSubType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cb_LawType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txt_searchText_title.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txt_searchText_contents.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txt_searchText_except.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txt_originalLawName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grd_joContentsList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gv_joContentsList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemRichTextEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem28, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem22, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem30, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlGroup2 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlGroup3 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlGroup5 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlGroup6 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlGroup7 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents EmptySpaceItem7 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents btn_viewOnPopup As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents btn_saveHwp As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents grd_joContentsList As DevExpress.XtraGrid.GridControl
    Friend WithEvents gv_joContentsList As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents col_title_desc As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents col_index_desc As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents col_lsid As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents col_lsclscd As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents col_jomun As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents col_ancinfo As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents col_bylurl_list As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LayoutControlItem5 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents saveFD As System.Windows.Forms.SaveFileDialog
    Friend WithEvents EmptySpaceItem6 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents lbl_TotalCount As System.Windows.Forms.Label
    Friend WithEvents LayoutControlItem14 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LayoutControlItem22 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem10 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem13 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem11 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents col_contType As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents col_title As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents col_doc_type As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemMemoEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
    Friend WithEvents LayoutControlItem28 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txt_originalLawName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LayoutControlItem15 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem4 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents RepositoryItemRichTextEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemRichTextEdit
    Friend WithEvents EmptySpaceItem5 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents btn_saveExcel As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents LayoutControlItem30 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem8 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents col_index_map As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents col_seq As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents bt_search As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txt_searchText_contents As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txt_searchText_except As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LayoutControlItem7 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem8 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txt_searchText_title As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LayoutControlItem9 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents cb_selectIncludeContents As System.Windows.Forms.CheckBox
    Friend WithEvents cb_banAllJoContents As System.Windows.Forms.CheckBox
    Friend WithEvents cb_incSpecChars As System.Windows.Forms.CheckBox
    Friend WithEvents LayoutControlItem11 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem12 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem13 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents cb_searchWholeIndex As System.Windows.Forms.CheckBox
    Friend WithEvents LayoutControlItem10 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents cb_orgcd As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cb_LawSubType As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cb_LawType As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents LayoutControlItem16 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem17 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem18 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents txt_referIndexList As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem
End Class
