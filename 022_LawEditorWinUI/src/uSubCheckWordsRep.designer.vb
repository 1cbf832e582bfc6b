Partial Class uSubCheckWordsRep
    Inherits DevExpress.XtraEditors.XtraUserControl

    '참고: 다음 프로시저는 Windows Form 디자이너에 필요합니다.
    '수정하려면 Windows Form 디자이너를 사용하십시오.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.CboAppMethod = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.txtHelpText = New DevExpress.XtraEditors.MemoEdit()
        Me.btnRestoreWord = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.btnReplaceWordAll = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.btnReplaceWord = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.btnNext = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.gc_choiceWordList = New DevExpress.XtraGrid.GridControl()
        Me.gv_choiceWordList = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.col_sub_indexDesc = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_sub_targetWord = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_sub_repWord = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemRadioGroup1 = New DevExpress.XtraEditors.Repository.RepositoryItemRadioGroup()
        Me.col_sub_cnt = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_sub_Color = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_sub_CellMergeIdx = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_sub_Checked = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_sub_AfterWord = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemRichTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemRichTextEdit()
        Me.LabelControl7 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl6 = New DevExpress.XtraEditors.LabelControl()
        Me.gc_findWordList = New DevExpress.XtraGrid.GridControl()
        Me.gv_findWordList = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.col_seq = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_indexDesc = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_matchWord = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_repFixWord = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_cnt = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_Color = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_CellMergeIdx = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.col_state = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.btnSearch = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.btnCheck = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.TxtSearchWord = New System.Windows.Forms.TextBox()
        Me.CboSearchMethod = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.rdoTarget = New DevExpress.XtraEditors.RadioGroup()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem5 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem6 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem7 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lo_searchWord = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem7 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.loearch = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem10 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem14 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem13 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem15 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem16 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem17 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.pnlReplaceWordAll = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem19 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem18 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem20 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem8 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem11 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem12 = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.CboAppMethod.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHelpText.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gc_choiceWordList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gv_choiceWordList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemRadioGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemRichTextEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gc_findWordList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gv_findWordList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CboSearchMethod.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rdoTarget.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lo_searchWord, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.loearch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlReplaceWordAll, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem20, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Appearance.Control.Options.UseFont = True
        Me.LayoutControl1.Appearance.ControlDisabled.Options.UseFont = True
        Me.LayoutControl1.Appearance.ControlDropDown.Options.UseFont = True
        Me.LayoutControl1.Appearance.ControlDropDownHeader.Options.UseFont = True
        Me.LayoutControl1.Appearance.ControlFocused.Options.UseFont = True
        Me.LayoutControl1.Appearance.ControlReadOnly.Options.UseFont = True
        Me.LayoutControl1.AutoScroll = False
        Me.LayoutControl1.Controls.Add(Me.CboAppMethod)
        Me.LayoutControl1.Controls.Add(Me.txtHelpText)
        Me.LayoutControl1.Controls.Add(Me.btnRestoreWord)
        Me.LayoutControl1.Controls.Add(Me.btnReplaceWordAll)
        Me.LayoutControl1.Controls.Add(Me.btnReplaceWord)
        Me.LayoutControl1.Controls.Add(Me.btnNext)
        Me.LayoutControl1.Controls.Add(Me.gc_choiceWordList)
        Me.LayoutControl1.Controls.Add(Me.LabelControl7)
        Me.LayoutControl1.Controls.Add(Me.LabelControl6)
        Me.LayoutControl1.Controls.Add(Me.gc_findWordList)
        Me.LayoutControl1.Controls.Add(Me.btnSearch)
        Me.LayoutControl1.Controls.Add(Me.btnCheck)
        Me.LayoutControl1.Controls.Add(Me.TxtSearchWord)
        Me.LayoutControl1.Controls.Add(Me.CboSearchMethod)
        Me.LayoutControl1.Controls.Add(Me.rdoTarget)
        Me.LayoutControl1.Controls.Add(Me.LabelControl4)
        Me.LayoutControl1.Controls.Add(Me.LabelControl3)
        Me.LayoutControl1.Controls.Add(Me.LabelControl2)
        Me.LayoutControl1.Controls.Add(Me.LabelControl1)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(814, 121, 626, 636)
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(640, 692)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'CboAppMethod
        '
        Me.CboAppMethod.Location = New System.Drawing.Point(317, 2)
        Me.CboAppMethod.Name = "CboAppMethod"
        Me.CboAppMethod.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CboAppMethod.Size = New System.Drawing.Size(226, 21)
        Me.CboAppMethod.StyleController = Me.LayoutControl1
        Me.CboAppMethod.TabIndex = 11
        '
        'txtHelpText
        '
        Me.txtHelpText.EditValue = ""
        Me.txtHelpText.Location = New System.Drawing.Point(51, 596)
        Me.txtHelpText.MaximumSize = New System.Drawing.Size(0, 94)
        Me.txtHelpText.MinimumSize = New System.Drawing.Size(0, 94)
        Me.txtHelpText.Name = "txtHelpText"
        Me.txtHelpText.Properties.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.txtHelpText.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.txtHelpText.Properties.Appearance.Options.UseBackColor = True
        Me.txtHelpText.Properties.Appearance.Options.UseFont = True
        Me.txtHelpText.Properties.AppearanceDisabled.Options.UseFont = True
        Me.txtHelpText.Properties.AppearanceFocused.Options.UseFont = True
        Me.txtHelpText.Properties.AppearanceReadOnly.Font = New System.Drawing.Font("맑은 고딕", 10.0!)
        Me.txtHelpText.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.txtHelpText.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.txtHelpText.Properties.NullValuePrompt = "바꿀 말 및 추천 말에 대한 도움말이 있을 경우 표시됩니다."
        Me.txtHelpText.Properties.NullValuePromptShowForEmptyValue = True
        Me.txtHelpText.Properties.ReadOnly = True
        Me.txtHelpText.Size = New System.Drawing.Size(588, 94)
        Me.txtHelpText.StyleController = Me.LayoutControl1
        Me.txtHelpText.TabIndex = 19
        '
        'btnRestoreWord
        '
        Me.btnRestoreWord.BackgroundImage = My.Resources.Resources.버튼1_기본
        Me.btnRestoreWord.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnRestoreWord.FlatAppearance.BorderSize = 2
        Me.btnRestoreWord.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnRestoreWord.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.btnRestoreWord.ForeColor = System.Drawing.Color.Red
        Me.btnRestoreWord.Location = New System.Drawing.Point(559, 571)
        Me.btnRestoreWord.Margin = New System.Windows.Forms.Padding(0)
        Me.btnRestoreWord.MaximumSize = New System.Drawing.Size(80, 23)
        Me.btnRestoreWord.MinimumSize = New System.Drawing.Size(80, 23)
        Me.btnRestoreWord.Name = "btnRestoreWord"
        Me.btnRestoreWord.Size = New System.Drawing.Size(80, 23)
        Me.btnRestoreWord.TabIndex = 18
        Me.btnRestoreWord.Text = "◀ 취소"
        Me.btnRestoreWord.UseVisualStyleBackColor = False
        '
        'btnReplaceWordAll
        '
        Me.btnReplaceWordAll.BackgroundImage = My.Resources.Resources.버튼1_기본
        Me.btnReplaceWordAll.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnReplaceWordAll.FlatAppearance.BorderSize = 2
        Me.btnReplaceWordAll.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnReplaceWordAll.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.btnReplaceWordAll.Location = New System.Drawing.Point(559, 546)
        Me.btnReplaceWordAll.Margin = New System.Windows.Forms.Padding(0)
        Me.btnReplaceWordAll.MaximumSize = New System.Drawing.Size(80, 23)
        Me.btnReplaceWordAll.MinimumSize = New System.Drawing.Size(80, 23)
        Me.btnReplaceWordAll.Name = "btnReplaceWordAll"
        Me.btnReplaceWordAll.Size = New System.Drawing.Size(80, 23)
        Me.btnReplaceWordAll.TabIndex = 12
        Me.btnReplaceWordAll.Text = "모두바꾸기"
        Me.btnReplaceWordAll.UseVisualStyleBackColor = False
        '
        'btnReplaceWord
        '
        Me.btnReplaceWord.BackgroundImage = My.Resources.Resources.버튼1_기본
        Me.btnReplaceWord.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnReplaceWord.FlatAppearance.BorderSize = 2
        Me.btnReplaceWord.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnReplaceWord.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Bold)
        Me.btnReplaceWord.Location = New System.Drawing.Point(559, 521)
        Me.btnReplaceWord.Margin = New System.Windows.Forms.Padding(0)
        Me.btnReplaceWord.MaximumSize = New System.Drawing.Size(80, 23)
        Me.btnReplaceWord.MinimumSize = New System.Drawing.Size(80, 23)
        Me.btnReplaceWord.Name = "btnReplaceWord"
        Me.btnReplaceWord.Size = New System.Drawing.Size(80, 23)
        Me.btnReplaceWord.TabIndex = 17
        Me.btnReplaceWord.Text = "바꾸기 ▶"
        Me.btnReplaceWord.UseVisualStyleBackColor = False
        '
        'btnNext
        '
        Me.btnNext.BackgroundImage = My.Resources.Resources.버튼1_기본
        Me.btnNext.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnNext.FlatAppearance.BorderSize = 2
        Me.btnNext.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnNext.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.btnNext.Location = New System.Drawing.Point(559, 496)
        Me.btnNext.Margin = New System.Windows.Forms.Padding(0)
        Me.btnNext.MaximumSize = New System.Drawing.Size(80, 23)
        Me.btnNext.MinimumSize = New System.Drawing.Size(80, 23)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(80, 23)
        Me.btnNext.TabIndex = 12
        Me.btnNext.Text = "다음"
        Me.btnNext.UseVisualStyleBackColor = False
        '
        'gc_choiceWordList
        '
        Me.gc_choiceWordList.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.gc_choiceWordList.Location = New System.Drawing.Point(51, 496)
        Me.gc_choiceWordList.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
        Me.gc_choiceWordList.LookAndFeel.UseDefaultLookAndFeel = False
        Me.gc_choiceWordList.MainView = Me.gv_choiceWordList
        Me.gc_choiceWordList.MaximumSize = New System.Drawing.Size(0, 97)
        Me.gc_choiceWordList.MinimumSize = New System.Drawing.Size(50, 97)
        Me.gc_choiceWordList.Name = "gc_choiceWordList"
        Me.gc_choiceWordList.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemRichTextEdit1, Me.RepositoryItemRadioGroup1})
        Me.gc_choiceWordList.Size = New System.Drawing.Size(506, 97)
        Me.gc_choiceWordList.TabIndex = 16
        Me.gc_choiceWordList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gv_choiceWordList})
        '
        'gv_choiceWordList
        '
        Me.gv_choiceWordList.Appearance.ColumnFilterButton.BackColor = System.Drawing.Color.Transparent
        Me.gv_choiceWordList.Appearance.ColumnFilterButton.Options.UseBackColor = True
        Me.gv_choiceWordList.Appearance.ColumnFilterButton.Options.UseFont = True
        Me.gv_choiceWordList.Appearance.ColumnFilterButtonActive.Options.UseFont = True
        Me.gv_choiceWordList.Appearance.CustomizationFormHint.Options.UseFont = True
        Me.gv_choiceWordList.Appearance.DetailTip.Options.UseFont = True
        Me.gv_choiceWordList.Appearance.Empty.BackColor = System.Drawing.Color.White
        Me.gv_choiceWordList.Appearance.Empty.BackColor2 = System.Drawing.Color.White
        Me.gv_choiceWordList.Appearance.Empty.ForeColor = System.Drawing.Color.Black
        Me.gv_choiceWordList.Appearance.Empty.Options.UseBackColor = True
        Me.gv_choiceWordList.Appearance.Empty.Options.UseFont = True
        Me.gv_choiceWordList.Appearance.Empty.Options.UseForeColor = True
        Me.gv_choiceWordList.Appearance.EvenRow.BackColor = System.Drawing.Color.White
        Me.gv_choiceWordList.Appearance.EvenRow.BackColor2 = System.Drawing.Color.White
        Me.gv_choiceWordList.Appearance.EvenRow.ForeColor = System.Drawing.Color.Black
        Me.gv_choiceWordList.Appearance.EvenRow.Options.UseBackColor = True
        Me.gv_choiceWordList.Appearance.EvenRow.Options.UseFont = True
        Me.gv_choiceWordList.Appearance.EvenRow.Options.UseForeColor = True
        Me.gv_choiceWordList.Appearance.FilterCloseButton.Options.UseFont = True
        Me.gv_choiceWordList.Appearance.FilterPanel.Options.UseFont = True
        Me.gv_choiceWordList.Appearance.FixedLine.Options.UseFont = True
        Me.gv_choiceWordList.Appearance.FocusedCell.BackColor = System.Drawing.Color.White
        Me.gv_choiceWordList.Appearance.FocusedCell.BackColor2 = System.Drawing.Color.White
        Me.gv_choiceWordList.Appearance.FocusedCell.ForeColor = System.Drawing.Color.Black
        Me.gv_choiceWordList.Appearance.FocusedCell.Options.UseBackColor = True
        Me.gv_choiceWordList.Appearance.FocusedCell.Options.UseFont = True
        Me.gv_choiceWordList.Appearance.FocusedCell.Options.UseForeColor = True
        Me.gv_choiceWordList.Appearance.FocusedRow.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.gv_choiceWordList.Appearance.FocusedRow.ForeColor = System.Drawing.Color.Black
        Me.gv_choiceWordList.Appearance.FocusedRow.Options.UseBackColor = True
        Me.gv_choiceWordList.Appearance.FocusedRow.Options.UseFont = True
        Me.gv_choiceWordList.Appearance.FocusedRow.Options.UseForeColor = True
        Me.gv_choiceWordList.Appearance.FooterPanel.Options.UseFont = True
        Me.gv_choiceWordList.Appearance.GroupButton.Options.UseFont = True
        Me.gv_choiceWordList.Appearance.GroupFooter.Options.UseFont = True
        Me.gv_choiceWordList.Appearance.GroupPanel.Options.UseFont = True
        Me.gv_choiceWordList.Appearance.GroupRow.BackColor = System.Drawing.Color.White
        Me.gv_choiceWordList.Appearance.GroupRow.BackColor2 = System.Drawing.Color.White
        Me.gv_choiceWordList.Appearance.GroupRow.ForeColor = System.Drawing.Color.Black
        Me.gv_choiceWordList.Appearance.GroupRow.Options.UseBackColor = True
        Me.gv_choiceWordList.Appearance.GroupRow.Options.UseFont = True
        Me.gv_choiceWordList.Appearance.GroupRow.Options.UseForeColor = True
        Me.gv_choiceWordList.Appearance.HeaderPanel.BorderColor = System.Drawing.Color.DodgerBlue
        Me.gv_choiceWordList.Appearance.HeaderPanel.Options.UseBorderColor = True
        Me.gv_choiceWordList.Appearance.HideSelectionRow.BackColor = System.Drawing.Color.White
        Me.gv_choiceWordList.Appearance.HideSelectionRow.BackColor2 = System.Drawing.Color.White
        Me.gv_choiceWordList.Appearance.HideSelectionRow.ForeColor = System.Drawing.Color.Black
        Me.gv_choiceWordList.Appearance.HideSelectionRow.Options.UseBackColor = True
        Me.gv_choiceWordList.Appearance.HideSelectionRow.Options.UseFont = True
        Me.gv_choiceWordList.Appearance.HideSelectionRow.Options.UseForeColor = True
        Me.gv_choiceWordList.Appearance.HorzLine.Options.UseFont = True
        Me.gv_choiceWordList.Appearance.OddRow.BackColor = System.Drawing.Color.White
        Me.gv_choiceWordList.Appearance.OddRow.BackColor2 = System.Drawing.Color.White
        Me.gv_choiceWordList.Appearance.OddRow.BorderColor = System.Drawing.Color.Black
        Me.gv_choiceWordList.Appearance.OddRow.Options.UseBackColor = True
        Me.gv_choiceWordList.Appearance.OddRow.Options.UseBorderColor = True
        Me.gv_choiceWordList.Appearance.OddRow.Options.UseFont = True
        Me.gv_choiceWordList.Appearance.Preview.Options.UseFont = True
        Me.gv_choiceWordList.Appearance.Row.BackColor = System.Drawing.Color.White
        Me.gv_choiceWordList.Appearance.Row.BackColor2 = System.Drawing.Color.White
        Me.gv_choiceWordList.Appearance.Row.ForeColor = System.Drawing.Color.Black
        Me.gv_choiceWordList.Appearance.Row.Options.UseBackColor = True
        Me.gv_choiceWordList.Appearance.Row.Options.UseFont = True
        Me.gv_choiceWordList.Appearance.Row.Options.UseForeColor = True
        Me.gv_choiceWordList.Appearance.RowSeparator.Options.UseFont = True
        Me.gv_choiceWordList.Appearance.SelectedRow.BackColor = System.Drawing.Color.White
        Me.gv_choiceWordList.Appearance.SelectedRow.BackColor2 = System.Drawing.Color.White
        Me.gv_choiceWordList.Appearance.SelectedRow.ForeColor = System.Drawing.Color.Black
        Me.gv_choiceWordList.Appearance.SelectedRow.Options.UseBackColor = True
        Me.gv_choiceWordList.Appearance.SelectedRow.Options.UseFont = True
        Me.gv_choiceWordList.Appearance.SelectedRow.Options.UseForeColor = True
        Me.gv_choiceWordList.Appearance.TopNewRow.BackColor = System.Drawing.Color.White
        Me.gv_choiceWordList.Appearance.TopNewRow.BackColor2 = System.Drawing.Color.White
        Me.gv_choiceWordList.Appearance.TopNewRow.ForeColor = System.Drawing.Color.Black
        Me.gv_choiceWordList.Appearance.TopNewRow.Options.UseBackColor = True
        Me.gv_choiceWordList.Appearance.TopNewRow.Options.UseFont = True
        Me.gv_choiceWordList.Appearance.TopNewRow.Options.UseForeColor = True
        Me.gv_choiceWordList.Appearance.VertLine.Options.UseFont = True
        Me.gv_choiceWordList.Appearance.ViewCaption.Options.UseFont = True
        Me.gv_choiceWordList.AppearancePrint.EvenRow.BackColor = System.Drawing.Color.White
        Me.gv_choiceWordList.AppearancePrint.EvenRow.BackColor2 = System.Drawing.Color.White
        Me.gv_choiceWordList.AppearancePrint.EvenRow.ForeColor = System.Drawing.Color.Black
        Me.gv_choiceWordList.AppearancePrint.EvenRow.Options.UseBackColor = True
        Me.gv_choiceWordList.AppearancePrint.EvenRow.Options.UseFont = True
        Me.gv_choiceWordList.AppearancePrint.EvenRow.Options.UseForeColor = True
        Me.gv_choiceWordList.AppearancePrint.FilterPanel.Options.UseFont = True
        Me.gv_choiceWordList.AppearancePrint.FooterPanel.Options.UseFont = True
        Me.gv_choiceWordList.AppearancePrint.GroupFooter.Options.UseFont = True
        Me.gv_choiceWordList.AppearancePrint.GroupRow.BackColor = System.Drawing.Color.White
        Me.gv_choiceWordList.AppearancePrint.GroupRow.BackColor2 = System.Drawing.Color.White
        Me.gv_choiceWordList.AppearancePrint.GroupRow.ForeColor = System.Drawing.Color.Black
        Me.gv_choiceWordList.AppearancePrint.GroupRow.Options.UseBackColor = True
        Me.gv_choiceWordList.AppearancePrint.GroupRow.Options.UseFont = True
        Me.gv_choiceWordList.AppearancePrint.GroupRow.Options.UseForeColor = True
        Me.gv_choiceWordList.AppearancePrint.HeaderPanel.Options.UseFont = True
        Me.gv_choiceWordList.AppearancePrint.Lines.Options.UseFont = True
        Me.gv_choiceWordList.AppearancePrint.OddRow.BackColor = System.Drawing.Color.White
        Me.gv_choiceWordList.AppearancePrint.OddRow.BackColor2 = System.Drawing.Color.White
        Me.gv_choiceWordList.AppearancePrint.OddRow.ForeColor = System.Drawing.Color.Black
        Me.gv_choiceWordList.AppearancePrint.OddRow.Options.UseBackColor = True
        Me.gv_choiceWordList.AppearancePrint.OddRow.Options.UseFont = True
        Me.gv_choiceWordList.AppearancePrint.OddRow.Options.UseForeColor = True
        Me.gv_choiceWordList.AppearancePrint.Preview.Options.UseFont = True
        Me.gv_choiceWordList.AppearancePrint.Row.BackColor = System.Drawing.Color.White
        Me.gv_choiceWordList.AppearancePrint.Row.BackColor2 = System.Drawing.Color.White
        Me.gv_choiceWordList.AppearancePrint.Row.ForeColor = System.Drawing.Color.Black
        Me.gv_choiceWordList.AppearancePrint.Row.Options.UseBackColor = True
        Me.gv_choiceWordList.AppearancePrint.Row.Options.UseFont = True
        Me.gv_choiceWordList.AppearancePrint.Row.Options.UseForeColor = True
        Me.gv_choiceWordList.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat
        Me.gv_choiceWordList.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.col_sub_indexDesc, Me.col_sub_targetWord, Me.col_sub_repWord, Me.col_sub_cnt, Me.col_sub_Color, Me.col_sub_CellMergeIdx, Me.col_sub_Checked, Me.col_sub_AfterWord})
        Me.gv_choiceWordList.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.None
        Me.gv_choiceWordList.GridControl = Me.gc_choiceWordList
        Me.gv_choiceWordList.Name = "gv_choiceWordList"
        Me.gv_choiceWordList.OptionsView.ShowColumnHeaders = False
        Me.gv_choiceWordList.OptionsView.ShowGroupPanel = False
        Me.gv_choiceWordList.OptionsView.ShowIndicator = False
        Me.gv_choiceWordList.OptionsView.ShowVertLines = False
        Me.gv_choiceWordList.ScrollStyle = DevExpress.XtraGrid.Views.Grid.ScrollStyleFlags.None
        Me.gv_choiceWordList.ShowButtonMode = DevExpress.XtraGrid.Views.Base.ShowButtonModeEnum.ShowAlways
        '
        'col_sub_indexDesc
        '
        Me.col_sub_indexDesc.AppearanceCell.Options.UseFont = True
        Me.col_sub_indexDesc.Caption = "조문번호"
        Me.col_sub_indexDesc.FieldName = "col_sub_indexDesc"
        Me.col_sub_indexDesc.Name = "col_sub_indexDesc"
        Me.col_sub_indexDesc.OptionsColumn.AllowEdit = False
        Me.col_sub_indexDesc.Width = 200
        '
        'col_sub_targetWord
        '
        Me.col_sub_targetWord.AppearanceHeader.BackColor = System.Drawing.Color.SteelBlue
        Me.col_sub_targetWord.AppearanceHeader.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Bold)
        Me.col_sub_targetWord.AppearanceHeader.ForeColor = System.Drawing.Color.White
        Me.col_sub_targetWord.AppearanceHeader.Options.UseBackColor = True
        Me.col_sub_targetWord.AppearanceHeader.Options.UseFont = True
        Me.col_sub_targetWord.AppearanceHeader.Options.UseForeColor = True
        Me.col_sub_targetWord.AppearanceHeader.Options.UseTextOptions = True
        Me.col_sub_targetWord.Caption = "바꿀 말"
        Me.col_sub_targetWord.FieldName = "col_sub_targetWord"
        Me.col_sub_targetWord.Name = "col_sub_targetWord"
        Me.col_sub_targetWord.OptionsColumn.AllowEdit = False
        Me.col_sub_targetWord.Width = 300
        '
        'col_sub_repWord
        '
        Me.col_sub_repWord.Caption = "추천 말"
        Me.col_sub_repWord.ColumnEdit = Me.RepositoryItemRadioGroup1
        Me.col_sub_repWord.FieldName = "col_sub_repWord"
        Me.col_sub_repWord.Name = "col_sub_repWord"
        Me.col_sub_repWord.OptionsColumn.AllowEdit = False
        '
        'RepositoryItemRadioGroup1
        '
        Me.RepositoryItemRadioGroup1.Appearance.Options.UseFont = True
        Me.RepositoryItemRadioGroup1.AppearanceDisabled.Options.UseFont = True
        Me.RepositoryItemRadioGroup1.AppearanceFocused.Options.UseFont = True
        Me.RepositoryItemRadioGroup1.AppearanceReadOnly.Options.UseFont = True
        Me.RepositoryItemRadioGroup1.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(True, "")})
        Me.RepositoryItemRadioGroup1.Name = "RepositoryItemRadioGroup1"
        '
        'col_sub_cnt
        '
        Me.col_sub_cnt.Caption = "col_sub_cnt"
        Me.col_sub_cnt.FieldName = "col_sub_cnt"
        Me.col_sub_cnt.Name = "col_sub_cnt"
        '
        'col_sub_Color
        '
        Me.col_sub_Color.Caption = "col_sub_Color"
        Me.col_sub_Color.FieldName = "col_sub_Color"
        Me.col_sub_Color.Name = "col_sub_Color"
        '
        'col_sub_CellMergeIdx
        '
        Me.col_sub_CellMergeIdx.Caption = "col_sub_CellMergeIdx"
        Me.col_sub_CellMergeIdx.FieldName = "col_sub_CellMergeIdx"
        Me.col_sub_CellMergeIdx.Name = "col_sub_CellMergeIdx"
        '
        'col_sub_Checked
        '
        Me.col_sub_Checked.Caption = "col_sub_Checked"
        Me.col_sub_Checked.ColumnEdit = Me.RepositoryItemRadioGroup1
        Me.col_sub_Checked.FieldName = "col_sub_Checked"
        Me.col_sub_Checked.MaxWidth = 20
        Me.col_sub_Checked.Name = "col_sub_Checked"
        Me.col_sub_Checked.UnboundType = DevExpress.Data.UnboundColumnType.[Boolean]
        Me.col_sub_Checked.Visible = True
        Me.col_sub_Checked.VisibleIndex = 0
        Me.col_sub_Checked.Width = 20
        '
        'col_sub_AfterWord
        '
        Me.col_sub_AfterWord.Caption = "col_sub_AfterWord"
        Me.col_sub_AfterWord.ColumnEdit = Me.RepositoryItemRichTextEdit1
        Me.col_sub_AfterWord.FieldName = "col_sub_AfterWord"
        Me.col_sub_AfterWord.Name = "col_sub_AfterWord"
        Me.col_sub_AfterWord.OptionsColumn.AllowEdit = False
        Me.col_sub_AfterWord.OptionsColumn.AllowFocus = False
        Me.col_sub_AfterWord.OptionsColumn.ReadOnly = True
        Me.col_sub_AfterWord.OptionsColumn.TabStop = False
        Me.col_sub_AfterWord.Visible = True
        Me.col_sub_AfterWord.VisibleIndex = 1
        Me.col_sub_AfterWord.Width = 945
        '
        'RepositoryItemRichTextEdit1
        '
        Me.RepositoryItemRichTextEdit1.Name = "RepositoryItemRichTextEdit1"
        Me.RepositoryItemRichTextEdit1.ShowCaretInReadOnly = False
        '
        'LabelControl7
        '
        Me.LabelControl7.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.LabelControl7.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl7.Location = New System.Drawing.Point(1, 496)
        Me.LabelControl7.MaximumSize = New System.Drawing.Size(50, 97)
        Me.LabelControl7.MinimumSize = New System.Drawing.Size(50, 97)
        Me.LabelControl7.Name = "LabelControl7"
        Me.LabelControl7.Padding = New System.Windows.Forms.Padding(6, 0, 0, 0)
        Me.LabelControl7.Size = New System.Drawing.Size(50, 97)
        Me.LabelControl7.StyleController = Me.LayoutControl1
        Me.LabelControl7.TabIndex = 15
        Me.LabelControl7.Text = "추천말"
        '
        'LabelControl6
        '
        Me.LabelControl6.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.LabelControl6.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl6.Location = New System.Drawing.Point(0, 595)
        Me.LabelControl6.MaximumSize = New System.Drawing.Size(0, 79)
        Me.LabelControl6.MinimumSize = New System.Drawing.Size(0, 79)
        Me.LabelControl6.Name = "LabelControl6"
        Me.LabelControl6.Padding = New System.Windows.Forms.Padding(6, 0, 0, 0)
        Me.LabelControl6.Size = New System.Drawing.Size(50, 79)
        Me.LabelControl6.StyleController = Me.LayoutControl1
        Me.LabelControl6.TabIndex = 14
        Me.LabelControl6.Text = "도움말"
        '
        'gc_findWordList
        '
        Me.gc_findWordList.EmbeddedNavigator.Appearance.Options.UseFont = True
        Me.gc_findWordList.Location = New System.Drawing.Point(2, 60)
        Me.gc_findWordList.MainView = Me.gv_findWordList
        Me.gc_findWordList.Name = "gc_findWordList"
        Me.gc_findWordList.Size = New System.Drawing.Size(636, 433)
        Me.gc_findWordList.TabIndex = 13
        Me.gc_findWordList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gv_findWordList})
        '
        'gv_findWordList
        '
        Me.gv_findWordList.Appearance.ColumnFilterButton.Options.UseFont = True
        Me.gv_findWordList.Appearance.ColumnFilterButtonActive.Options.UseFont = True
        Me.gv_findWordList.Appearance.CustomizationFormHint.Options.UseFont = True
        Me.gv_findWordList.Appearance.DetailTip.Options.UseFont = True
        Me.gv_findWordList.Appearance.Empty.Options.UseFont = True
        Me.gv_findWordList.Appearance.EvenRow.Options.UseFont = True
        Me.gv_findWordList.Appearance.FilterCloseButton.Options.UseFont = True
        Me.gv_findWordList.Appearance.FilterPanel.Options.UseFont = True
        Me.gv_findWordList.Appearance.FixedLine.Options.UseFont = True
        Me.gv_findWordList.Appearance.FocusedCell.Options.UseFont = True
        Me.gv_findWordList.Appearance.FocusedRow.Options.UseFont = True
        Me.gv_findWordList.Appearance.FooterPanel.Options.UseFont = True
        Me.gv_findWordList.Appearance.GroupButton.Options.UseFont = True
        Me.gv_findWordList.Appearance.GroupFooter.Options.UseFont = True
        Me.gv_findWordList.Appearance.GroupPanel.Options.UseFont = True
        Me.gv_findWordList.Appearance.GroupRow.Options.UseFont = True
        Me.gv_findWordList.Appearance.HeaderPanel.BackColor = System.Drawing.Color.SteelBlue
        Me.gv_findWordList.Appearance.HeaderPanel.ForeColor = System.Drawing.Color.Black
        Me.gv_findWordList.Appearance.HeaderPanel.Options.UseBackColor = True
        Me.gv_findWordList.Appearance.HeaderPanel.Options.UseFont = True
        Me.gv_findWordList.Appearance.HeaderPanel.Options.UseForeColor = True
        Me.gv_findWordList.Appearance.HideSelectionRow.Options.UseFont = True
        Me.gv_findWordList.Appearance.HorzLine.Options.UseFont = True
        Me.gv_findWordList.Appearance.OddRow.Options.UseFont = True
        Me.gv_findWordList.Appearance.Preview.Options.UseFont = True
        Me.gv_findWordList.Appearance.Row.Options.UseFont = True
        Me.gv_findWordList.Appearance.Row.Options.UseTextOptions = True
        Me.gv_findWordList.Appearance.Row.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.gv_findWordList.Appearance.RowSeparator.Options.UseFont = True
        Me.gv_findWordList.Appearance.SelectedRow.Options.UseFont = True
        Me.gv_findWordList.Appearance.TopNewRow.Options.UseFont = True
        Me.gv_findWordList.Appearance.VertLine.Options.UseFont = True
        Me.gv_findWordList.Appearance.ViewCaption.Options.UseFont = True
        Me.gv_findWordList.AppearancePrint.EvenRow.Options.UseFont = True
        Me.gv_findWordList.AppearancePrint.FilterPanel.Options.UseFont = True
        Me.gv_findWordList.AppearancePrint.FooterPanel.Options.UseFont = True
        Me.gv_findWordList.AppearancePrint.GroupFooter.Options.UseFont = True
        Me.gv_findWordList.AppearancePrint.GroupRow.Options.UseFont = True
        Me.gv_findWordList.AppearancePrint.HeaderPanel.Options.UseFont = True
        Me.gv_findWordList.AppearancePrint.Lines.Options.UseFont = True
        Me.gv_findWordList.AppearancePrint.OddRow.Options.UseFont = True
        Me.gv_findWordList.AppearancePrint.Preview.Options.UseFont = True
        Me.gv_findWordList.AppearancePrint.Row.Options.UseFont = True
        Me.gv_findWordList.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.col_seq, Me.col_indexDesc, Me.col_matchWord, Me.col_repFixWord, Me.col_cnt, Me.col_Color, Me.col_CellMergeIdx, Me.col_state})
        Me.gv_findWordList.GridControl = Me.gc_findWordList
        Me.gv_findWordList.Name = "gv_findWordList"
        Me.gv_findWordList.OptionsView.ShowGroupPanel = False
        Me.gv_findWordList.OptionsView.ShowIndicator = False
        '
        'col_seq
        '
        Me.col_seq.AppearanceCell.ForeColor = System.Drawing.Color.Black
        Me.col_seq.AppearanceCell.Options.UseForeColor = True
        Me.col_seq.AppearanceCell.Options.UseTextOptions = True
        Me.col_seq.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_seq.AppearanceHeader.Options.UseFont = True
        Me.col_seq.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_seq.Caption = "일련번호"
        Me.col_seq.FieldName = "col_seq"
        Me.col_seq.Name = "col_seq"
        Me.col_seq.OptionsColumn.AllowEdit = False
        Me.col_seq.Visible = True
        Me.col_seq.VisibleIndex = 0
        Me.col_seq.Width = 55
        '
        'col_indexDesc
        '
        Me.col_indexDesc.AppearanceCell.ForeColor = System.Drawing.Color.Black
        Me.col_indexDesc.AppearanceCell.Options.UseForeColor = True
        Me.col_indexDesc.AppearanceHeader.Options.UseFont = True
        Me.col_indexDesc.AppearanceHeader.Options.UseTextOptions = True
        Me.col_indexDesc.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_indexDesc.Caption = "조문번호"
        Me.col_indexDesc.FieldName = "col_indexDesc"
        Me.col_indexDesc.Name = "col_indexDesc"
        Me.col_indexDesc.OptionsColumn.AllowEdit = False
        Me.col_indexDesc.Visible = True
        Me.col_indexDesc.VisibleIndex = 1
        Me.col_indexDesc.Width = 100
        '
        'col_matchWord
        '
        Me.col_matchWord.AppearanceCell.ForeColor = System.Drawing.Color.Red
        Me.col_matchWord.AppearanceCell.Options.UseForeColor = True
        Me.col_matchWord.AppearanceHeader.BackColor = System.Drawing.Color.SteelBlue
        Me.col_matchWord.AppearanceHeader.Options.UseBackColor = True
        Me.col_matchWord.AppearanceHeader.Options.UseTextOptions = True
        Me.col_matchWord.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_matchWord.Caption = "바꿀 말"
        Me.col_matchWord.FieldName = "col_matchWord"
        Me.col_matchWord.Name = "col_matchWord"
        Me.col_matchWord.OptionsColumn.AllowEdit = False
        Me.col_matchWord.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[False]
        Me.col_matchWord.Visible = True
        Me.col_matchWord.VisibleIndex = 2
        Me.col_matchWord.Width = 200
        '
        'col_repFixWord
        '
        Me.col_repFixWord.AppearanceCell.ForeColor = System.Drawing.Color.Blue
        Me.col_repFixWord.AppearanceCell.Options.UseFont = True
        Me.col_repFixWord.AppearanceCell.Options.UseForeColor = True
        Me.col_repFixWord.AppearanceHeader.BackColor = System.Drawing.Color.SteelBlue
        Me.col_repFixWord.AppearanceHeader.Options.UseBackColor = True
        Me.col_repFixWord.AppearanceHeader.Options.UseFont = True
        Me.col_repFixWord.AppearanceHeader.Options.UseTextOptions = True
        Me.col_repFixWord.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_repFixWord.Caption = "추천 말"
        Me.col_repFixWord.FieldName = "col_repFixWord"
        Me.col_repFixWord.Name = "col_repFixWord"
        Me.col_repFixWord.OptionsColumn.AllowEdit = False
        Me.col_repFixWord.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[False]
        Me.col_repFixWord.Visible = True
        Me.col_repFixWord.VisibleIndex = 3
        Me.col_repFixWord.Width = 200
        '
        'col_cnt
        '
        Me.col_cnt.Caption = "col_cnt"
        Me.col_cnt.FieldName = "col_cnt"
        Me.col_cnt.Name = "col_cnt"
        '
        'col_Color
        '
        Me.col_Color.Caption = "col_Color"
        Me.col_Color.FieldName = "col_Color"
        Me.col_Color.Name = "col_Color"
        '
        'col_CellMergeIdx
        '
        Me.col_CellMergeIdx.Caption = "col_CellMergeIdx"
        Me.col_CellMergeIdx.FieldName = "col_CellMergeIdx"
        Me.col_CellMergeIdx.Name = "col_CellMergeIdx"
        '
        'col_state
        '
        Me.col_state.AppearanceCell.Options.UseTextOptions = True
        Me.col_state.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_state.AppearanceHeader.BackColor = System.Drawing.Color.SteelBlue
        Me.col_state.AppearanceHeader.Options.UseBackColor = True
        Me.col_state.AppearanceHeader.Options.UseTextOptions = True
        Me.col_state.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.col_state.Caption = "검토여부"
        Me.col_state.FieldName = "col_state"
        Me.col_state.Name = "col_state"
        Me.col_state.OptionsColumn.AllowEdit = False
        Me.col_state.Visible = True
        Me.col_state.VisibleIndex = 4
        Me.col_state.Width = 83
        '
        'btnSearch
        '
        Me.btnSearch.BackgroundImage = My.Resources.Resources.버튼1_기본
        Me.btnSearch.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnSearch.Enabled = False
        Me.btnSearch.FlatAppearance.BorderSize = 0
        Me.btnSearch.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSearch.Location = New System.Drawing.Point(557, 31)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(81, 25)
        Me.btnSearch.TabIndex = 12
        Me.btnSearch.Text = "검색"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'btnCheck
        '
        Me.btnCheck.BackgroundImage = My.Resources.Resources.버튼1_기본
        Me.btnCheck.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnCheck.FlatAppearance.BorderSize = 0
        Me.btnCheck.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCheck.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCheck.ForeColor = System.Drawing.Color.Black
        Me.btnCheck.Location = New System.Drawing.Point(557, 2)
        Me.btnCheck.Name = "btnCheck"
        Me.btnCheck.Size = New System.Drawing.Size(81, 25)
        Me.btnCheck.TabIndex = 11
        Me.btnCheck.Text = "검토/검사"
        '
        'TxtSearchWord
        '
        Me.TxtSearchWord.Location = New System.Drawing.Point(317, 31)
        Me.TxtSearchWord.Name = "TxtSearchWord"
        Me.TxtSearchWord.Size = New System.Drawing.Size(226, 25)
        Me.TxtSearchWord.TabIndex = 10
        '
        'CboSearchMethod
        '
        Me.CboSearchMethod.Location = New System.Drawing.Point(72, 31)
        Me.CboSearchMethod.Name = "CboSearchMethod"
        Me.CboSearchMethod.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CboSearchMethod.Size = New System.Drawing.Size(146, 21)
        Me.CboSearchMethod.StyleController = Me.LayoutControl1
        Me.CboSearchMethod.TabIndex = 9
        '
        'rdoTarget
        '
        Me.rdoTarget.EditValue = "전체"
        Me.rdoTarget.Location = New System.Drawing.Point(72, 2)
        Me.rdoTarget.Name = "rdoTarget"
        Me.rdoTarget.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem("전체", "전체"), New DevExpress.XtraEditors.Controls.RadioGroupItem("개정조문", "개정조문")})
        Me.rdoTarget.Size = New System.Drawing.Size(146, 25)
        Me.rdoTarget.StyleController = Me.LayoutControl1
        Me.rdoTarget.TabIndex = 7
        '
        'LabelControl4
        '
        Me.LabelControl4.Location = New System.Drawing.Point(247, 31)
        Me.LabelControl4.Name = "LabelControl4"
        Me.LabelControl4.Size = New System.Drawing.Size(66, 25)
        Me.LabelControl4.StyleController = Me.LayoutControl1
        Me.LabelControl4.TabIndex = 5
        Me.LabelControl4.Text = "검색어"
        '
        'LabelControl3
        '
        Me.LabelControl3.Location = New System.Drawing.Point(2, 31)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(66, 25)
        Me.LabelControl3.StyleController = Me.LayoutControl1
        Me.LabelControl3.TabIndex = 6
        Me.LabelControl3.Text = "정비 용어"
        '
        'LabelControl2
        '
        Me.LabelControl2.Location = New System.Drawing.Point(247, 2)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(66, 25)
        Me.LabelControl2.StyleController = Me.LayoutControl1
        Me.LabelControl2.TabIndex = 5
        Me.LabelControl2.Text = "처리크기"
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(2, 2)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(66, 25)
        Me.LabelControl1.StyleController = Me.LayoutControl1
        Me.LabelControl1.TabIndex = 4
        Me.LabelControl1.Text = "적용 대상"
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
        Me.LayoutControlGroup1.CustomizationFormText = "LayoutControlGroup1"
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.EmptySpaceItem1, Me.EmptySpaceItem5, Me.LayoutControlItem1, Me.EmptySpaceItem6, Me.LayoutControlItem2, Me.LayoutControlItem3, Me.LayoutControlItem4, Me.EmptySpaceItem7, Me.LayoutControlItem5, Me.LayoutControlItem6, Me.lo_searchWord, Me.LayoutControlItem7, Me.loearch, Me.LayoutControlItem10, Me.LayoutControlItem14, Me.LayoutControlItem13, Me.LayoutControlItem15, Me.LayoutControlItem16, Me.LayoutControlItem17, Me.pnlReplaceWordAll, Me.LayoutControlItem19, Me.LayoutControlItem18, Me.LayoutControlItem20})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(5, 5, 5, 5)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(640, 692)
        Me.LayoutControlGroup1.Text = "LayoutControlGroup1"
        Me.LayoutControlGroup1.TextVisible = False
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.CustomizationFormText = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(545, 0)
        Me.EmptySpaceItem1.MaxSize = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem1.MinSize = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(10, 29)
        Me.EmptySpaceItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem1.Text = "EmptySpaceItem1"
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem5
        '
        Me.EmptySpaceItem5.AllowHotTrack = False
        Me.EmptySpaceItem5.CustomizationFormText = "EmptySpaceItem5"
        Me.EmptySpaceItem5.Location = New System.Drawing.Point(220, 0)
        Me.EmptySpaceItem5.MaxSize = New System.Drawing.Size(25, 29)
        Me.EmptySpaceItem5.MinSize = New System.Drawing.Size(25, 29)
        Me.EmptySpaceItem5.Name = "EmptySpaceItem5"
        Me.EmptySpaceItem5.Size = New System.Drawing.Size(25, 29)
        Me.EmptySpaceItem5.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem5.Text = "EmptySpaceItem5"
        Me.EmptySpaceItem5.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.LabelControl1
        Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.MaxSize = New System.Drawing.Size(70, 29)
        Me.LayoutControlItem1.MinSize = New System.Drawing.Size(70, 29)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(70, 29)
        Me.LayoutControlItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem1.Text = "LayoutControlItem1"
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextToControlDistance = 0
        Me.LayoutControlItem1.TextVisible = False
        '
        'EmptySpaceItem6
        '
        Me.EmptySpaceItem6.AllowHotTrack = False
        Me.EmptySpaceItem6.CustomizationFormText = "EmptySpaceItem6"
        Me.EmptySpaceItem6.Location = New System.Drawing.Point(220, 29)
        Me.EmptySpaceItem6.MaxSize = New System.Drawing.Size(25, 29)
        Me.EmptySpaceItem6.MinSize = New System.Drawing.Size(25, 29)
        Me.EmptySpaceItem6.Name = "EmptySpaceItem6"
        Me.EmptySpaceItem6.Size = New System.Drawing.Size(25, 29)
        Me.EmptySpaceItem6.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem6.Text = "EmptySpaceItem6"
        Me.EmptySpaceItem6.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.LabelControl2
        Me.LayoutControlItem2.CustomizationFormText = "LayoutControlItem2"
        Me.LayoutControlItem2.Location = New System.Drawing.Point(245, 0)
        Me.LayoutControlItem2.MaxSize = New System.Drawing.Size(70, 29)
        Me.LayoutControlItem2.MinSize = New System.Drawing.Size(70, 29)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(70, 29)
        Me.LayoutControlItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem2.Text = "LayoutControlItem2"
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextToControlDistance = 0
        Me.LayoutControlItem2.TextVisible = False
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.LabelControl3
        Me.LayoutControlItem3.CustomizationFormText = "LayoutControlItem3"
        Me.LayoutControlItem3.Location = New System.Drawing.Point(0, 29)
        Me.LayoutControlItem3.MaxSize = New System.Drawing.Size(70, 29)
        Me.LayoutControlItem3.MinSize = New System.Drawing.Size(70, 29)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(70, 29)
        Me.LayoutControlItem3.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem3.Text = "LayoutControlItem3"
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextToControlDistance = 0
        Me.LayoutControlItem3.TextVisible = False
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.LabelControl4
        Me.LayoutControlItem4.CustomizationFormText = "LayoutControlItem4"
        Me.LayoutControlItem4.Location = New System.Drawing.Point(245, 29)
        Me.LayoutControlItem4.MaxSize = New System.Drawing.Size(70, 29)
        Me.LayoutControlItem4.MinSize = New System.Drawing.Size(70, 29)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Size = New System.Drawing.Size(70, 29)
        Me.LayoutControlItem4.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem4.Text = "LayoutControlItem4"
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextToControlDistance = 0
        Me.LayoutControlItem4.TextVisible = False
        '
        'EmptySpaceItem7
        '
        Me.EmptySpaceItem7.AllowHotTrack = False
        Me.EmptySpaceItem7.CustomizationFormText = "EmptySpaceItem7"
        Me.EmptySpaceItem7.Location = New System.Drawing.Point(545, 29)
        Me.EmptySpaceItem7.MaxSize = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem7.MinSize = New System.Drawing.Size(10, 25)
        Me.EmptySpaceItem7.Name = "EmptySpaceItem7"
        Me.EmptySpaceItem7.Size = New System.Drawing.Size(10, 29)
        Me.EmptySpaceItem7.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem7.Text = "EmptySpaceItem7"
        Me.EmptySpaceItem7.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.Control = Me.rdoTarget
        Me.LayoutControlItem5.CustomizationFormText = "LayoutControlItem5"
        Me.LayoutControlItem5.Location = New System.Drawing.Point(70, 0)
        Me.LayoutControlItem5.MaxSize = New System.Drawing.Size(150, 29)
        Me.LayoutControlItem5.MinSize = New System.Drawing.Size(150, 29)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Size = New System.Drawing.Size(150, 29)
        Me.LayoutControlItem5.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem5.Text = "LayoutControlItem5"
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem5.TextToControlDistance = 0
        Me.LayoutControlItem5.TextVisible = False
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.Control = Me.CboSearchMethod
        Me.LayoutControlItem6.CustomizationFormText = "LayoutControlItem6"
        Me.LayoutControlItem6.Location = New System.Drawing.Point(70, 29)
        Me.LayoutControlItem6.MaxSize = New System.Drawing.Size(150, 0)
        Me.LayoutControlItem6.MinSize = New System.Drawing.Size(150, 24)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Size = New System.Drawing.Size(150, 29)
        Me.LayoutControlItem6.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem6.Text = "LayoutControlItem6"
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem6.TextToControlDistance = 0
        Me.LayoutControlItem6.TextVisible = False
        '
        'lo_searchWord
        '
        Me.lo_searchWord.Control = Me.TxtSearchWord
        Me.lo_searchWord.CustomizationFormText = "TxtSearchWord"
        Me.lo_searchWord.Location = New System.Drawing.Point(315, 29)
        Me.lo_searchWord.MinSize = New System.Drawing.Size(50, 24)
        Me.lo_searchWord.Name = "lo_searchWord"
        Me.lo_searchWord.Size = New System.Drawing.Size(230, 29)
        Me.lo_searchWord.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lo_searchWord.Text = "lo_searchWord"
        Me.lo_searchWord.TextSize = New System.Drawing.Size(0, 0)
        Me.lo_searchWord.TextToControlDistance = 0
        Me.lo_searchWord.TextVisible = False
        '
        'LayoutControlItem7
        '
        Me.LayoutControlItem7.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem7.Control = Me.btnCheck
        Me.LayoutControlItem7.CustomizationFormText = "LayoutControlItem7"
        Me.LayoutControlItem7.Location = New System.Drawing.Point(555, 0)
        Me.LayoutControlItem7.MaxSize = New System.Drawing.Size(85, 29)
        Me.LayoutControlItem7.MinSize = New System.Drawing.Size(85, 29)
        Me.LayoutControlItem7.Name = "LayoutControlItem7"
        Me.LayoutControlItem7.Size = New System.Drawing.Size(85, 29)
        Me.LayoutControlItem7.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem7.Text = "LayoutControlItem7"
        Me.LayoutControlItem7.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem7.TextToControlDistance = 0
        Me.LayoutControlItem7.TextVisible = False
        '
        'loearch
        '
        Me.loearch.Control = Me.btnSearch
        Me.loearch.CustomizationFormText = "btnSearch"
        Me.loearch.Location = New System.Drawing.Point(555, 29)
        Me.loearch.MaxSize = New System.Drawing.Size(85, 29)
        Me.loearch.MinSize = New System.Drawing.Size(85, 29)
        Me.loearch.Name = "loearch"
        Me.loearch.Size = New System.Drawing.Size(85, 29)
        Me.loearch.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.loearch.Text = "loearch"
        Me.loearch.TextSize = New System.Drawing.Size(0, 0)
        Me.loearch.TextToControlDistance = 0
        Me.loearch.TextVisible = False
        '
        'LayoutControlItem10
        '
        Me.LayoutControlItem10.Control = Me.gc_findWordList
        Me.LayoutControlItem10.CustomizationFormText = "LayoutControlItem10"
        Me.LayoutControlItem10.Location = New System.Drawing.Point(0, 58)
        Me.LayoutControlItem10.MinSize = New System.Drawing.Size(104, 104)
        Me.LayoutControlItem10.Name = "LayoutControlItem10"
        Me.LayoutControlItem10.Size = New System.Drawing.Size(640, 437)
        Me.LayoutControlItem10.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem10.Text = "LayoutControlItem10"
        Me.LayoutControlItem10.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem10.TextToControlDistance = 0
        Me.LayoutControlItem10.TextVisible = False
        '
        'LayoutControlItem14
        '
        Me.LayoutControlItem14.Control = Me.LabelControl7
        Me.LayoutControlItem14.CustomizationFormText = "LayoutControlItem14"
        Me.LayoutControlItem14.Location = New System.Drawing.Point(0, 495)
        Me.LayoutControlItem14.MaxSize = New System.Drawing.Size(0, 97)
        Me.LayoutControlItem14.MinSize = New System.Drawing.Size(50, 97)
        Me.LayoutControlItem14.Name = "LayoutControlItem14"
        Me.LayoutControlItem14.Padding = New DevExpress.XtraLayout.Utils.Padding(1, 1, 1, 1)
        Me.LayoutControlItem14.Size = New System.Drawing.Size(50, 100)
        Me.LayoutControlItem14.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem14.Text = "LayoutControlItem14"
        Me.LayoutControlItem14.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem14.TextToControlDistance = 0
        Me.LayoutControlItem14.TextVisible = False
        '
        'LayoutControlItem13
        '
        Me.LayoutControlItem13.Control = Me.LabelControl6
        Me.LayoutControlItem13.CustomizationFormText = "도움말"
        Me.LayoutControlItem13.Location = New System.Drawing.Point(0, 595)
        Me.LayoutControlItem13.MaxSize = New System.Drawing.Size(50, 97)
        Me.LayoutControlItem13.MinSize = New System.Drawing.Size(50, 97)
        Me.LayoutControlItem13.Name = "LayoutControlItem13"
        Me.LayoutControlItem13.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem13.Size = New System.Drawing.Size(50, 97)
        Me.LayoutControlItem13.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem13.Text = "LayoutControlItem13"
        Me.LayoutControlItem13.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem13.TextToControlDistance = 0
        Me.LayoutControlItem13.TextVisible = False
        '
        'LayoutControlItem15
        '
        Me.LayoutControlItem15.Control = Me.gc_choiceWordList
        Me.LayoutControlItem15.CustomizationFormText = "LayoutControlItem15"
        Me.LayoutControlItem15.Location = New System.Drawing.Point(50, 495)
        Me.LayoutControlItem15.MinSize = New System.Drawing.Size(52, 99)
        Me.LayoutControlItem15.Name = "LayoutControlItem15"
        Me.LayoutControlItem15.Padding = New DevExpress.XtraLayout.Utils.Padding(1, 1, 1, 1)
        Me.LayoutControlItem15.Size = New System.Drawing.Size(508, 100)
        Me.LayoutControlItem15.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem15.Text = "LayoutControlItem15"
        Me.LayoutControlItem15.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem15.TextToControlDistance = 0
        Me.LayoutControlItem15.TextVisible = False
        '
        'LayoutControlItem16
        '
        Me.LayoutControlItem16.Control = Me.btnNext
        Me.LayoutControlItem16.CustomizationFormText = "LayoutControlItem16"
        Me.LayoutControlItem16.Location = New System.Drawing.Point(558, 495)
        Me.LayoutControlItem16.MaxSize = New System.Drawing.Size(82, 25)
        Me.LayoutControlItem16.MinSize = New System.Drawing.Size(82, 25)
        Me.LayoutControlItem16.Name = "LayoutControlItem16"
        Me.LayoutControlItem16.Padding = New DevExpress.XtraLayout.Utils.Padding(1, 1, 1, 1)
        Me.LayoutControlItem16.Size = New System.Drawing.Size(82, 25)
        Me.LayoutControlItem16.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem16.Text = "LayoutControlItem16"
        Me.LayoutControlItem16.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem16.TextToControlDistance = 0
        Me.LayoutControlItem16.TextVisible = False
        '
        'LayoutControlItem17
        '
        Me.LayoutControlItem17.Control = Me.btnReplaceWord
        Me.LayoutControlItem17.CustomizationFormText = "LayoutControlItem17"
        Me.LayoutControlItem17.Location = New System.Drawing.Point(558, 520)
        Me.LayoutControlItem17.MaxSize = New System.Drawing.Size(82, 25)
        Me.LayoutControlItem17.MinSize = New System.Drawing.Size(82, 25)
        Me.LayoutControlItem17.Name = "LayoutControlItem17"
        Me.LayoutControlItem17.Padding = New DevExpress.XtraLayout.Utils.Padding(1, 1, 1, 1)
        Me.LayoutControlItem17.Size = New System.Drawing.Size(82, 25)
        Me.LayoutControlItem17.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem17.Text = "LayoutControlItem17"
        Me.LayoutControlItem17.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem17.TextToControlDistance = 0
        Me.LayoutControlItem17.TextVisible = False
        '
        'pnlReplaceWordAll
        '
        Me.pnlReplaceWordAll.Control = Me.btnReplaceWordAll
        Me.pnlReplaceWordAll.CustomizationFormText = "btnReplaceWordAll"
        Me.pnlReplaceWordAll.Location = New System.Drawing.Point(558, 545)
        Me.pnlReplaceWordAll.MaxSize = New System.Drawing.Size(82, 25)
        Me.pnlReplaceWordAll.MinSize = New System.Drawing.Size(82, 25)
        Me.pnlReplaceWordAll.Name = "pnlReplaceWordAll"
        Me.pnlReplaceWordAll.Padding = New DevExpress.XtraLayout.Utils.Padding(1, 1, 1, 1)
        Me.pnlReplaceWordAll.Size = New System.Drawing.Size(82, 25)
        Me.pnlReplaceWordAll.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.pnlReplaceWordAll.Text = "pnlReplaceWordAll"
        Me.pnlReplaceWordAll.TextSize = New System.Drawing.Size(0, 0)
        Me.pnlReplaceWordAll.TextToControlDistance = 0
        Me.pnlReplaceWordAll.TextVisible = False
        '
        'LayoutControlItem19
        '
        Me.LayoutControlItem19.Control = Me.btnRestoreWord
        Me.LayoutControlItem19.CustomizationFormText = "LayoutControlItem19"
        Me.LayoutControlItem19.Location = New System.Drawing.Point(558, 570)
        Me.LayoutControlItem19.MaxSize = New System.Drawing.Size(82, 25)
        Me.LayoutControlItem19.MinSize = New System.Drawing.Size(82, 25)
        Me.LayoutControlItem19.Name = "LayoutControlItem19"
        Me.LayoutControlItem19.Padding = New DevExpress.XtraLayout.Utils.Padding(1, 1, 1, 1)
        Me.LayoutControlItem19.Size = New System.Drawing.Size(82, 25)
        Me.LayoutControlItem19.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem19.Text = "LayoutControlItem19"
        Me.LayoutControlItem19.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem19.TextToControlDistance = 0
        Me.LayoutControlItem19.TextVisible = False
        '
        'LayoutControlItem18
        '
        Me.LayoutControlItem18.Control = Me.txtHelpText
        Me.LayoutControlItem18.CustomizationFormText = "LayoutControlItem18"
        Me.LayoutControlItem18.Location = New System.Drawing.Point(50, 595)
        Me.LayoutControlItem18.MaxSize = New System.Drawing.Size(0, 94)
        Me.LayoutControlItem18.MinSize = New System.Drawing.Size(202, 94)
        Me.LayoutControlItem18.Name = "LayoutControlItem18"
        Me.LayoutControlItem18.Padding = New DevExpress.XtraLayout.Utils.Padding(1, 1, 1, 1)
        Me.LayoutControlItem18.Size = New System.Drawing.Size(590, 97)
        Me.LayoutControlItem18.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem18.Text = "LayoutControlItem18"
        Me.LayoutControlItem18.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem18.TextToControlDistance = 0
        Me.LayoutControlItem18.TextVisible = False
        '
        'LayoutControlItem20
        '
        Me.LayoutControlItem20.Control = Me.CboAppMethod
        Me.LayoutControlItem20.CustomizationFormText = "LayoutControlItem20"
        Me.LayoutControlItem20.Location = New System.Drawing.Point(315, 0)
        Me.LayoutControlItem20.MinSize = New System.Drawing.Size(54, 24)
        Me.LayoutControlItem20.Name = "LayoutControlItem20"
        Me.LayoutControlItem20.Size = New System.Drawing.Size(230, 29)
        Me.LayoutControlItem20.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem20.Text = "LayoutControlItem20"
        Me.LayoutControlItem20.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem20.TextToControlDistance = 0
        Me.LayoutControlItem20.TextVisible = False
        '
        'LayoutControlItem8
        '
        Me.LayoutControlItem8.CustomizationFormText = "LayoutControlItem8"
        Me.LayoutControlItem8.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem8.Name = "LayoutControlItem8"
        Me.LayoutControlItem8.Size = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem8.Text = "LayoutControlItem8"
        Me.LayoutControlItem8.TextSize = New System.Drawing.Size(50, 20)
        Me.LayoutControlItem8.TextToControlDistance = 5
        '
        'LayoutControlItem11
        '
        Me.LayoutControlItem11.Control = Me.LabelControl3
        Me.LayoutControlItem11.CustomizationFormText = "LayoutControlItem3"
        Me.LayoutControlItem11.Location = New System.Drawing.Point(0, 29)
        Me.LayoutControlItem11.Name = "LayoutControlItem3"
        Me.LayoutControlItem11.Size = New System.Drawing.Size(56, 26)
        Me.LayoutControlItem11.Text = "LayoutControlItem3"
        Me.LayoutControlItem11.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem11.TextToControlDistance = 0
        Me.LayoutControlItem11.TextVisible = False
        '
        'LayoutControlItem12
        '
        Me.LayoutControlItem12.Control = Me.LabelControl3
        Me.LayoutControlItem12.CustomizationFormText = "LayoutControlItem3"
        Me.LayoutControlItem12.Location = New System.Drawing.Point(0, 29)
        Me.LayoutControlItem12.Name = "LayoutControlItem3"
        Me.LayoutControlItem12.Size = New System.Drawing.Size(56, 26)
        Me.LayoutControlItem12.Text = "LayoutControlItem3"
        Me.LayoutControlItem12.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem12.TextToControlDistance = 0
        Me.LayoutControlItem12.TextVisible = False
        '
        'uSubCheckWordsRep
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl1)
        Me.Name = "uSubCheckWordsRep"
        Me.Size = New System.Drawing.Size(640, 692)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.CboAppMethod.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHelpText.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gc_choiceWordList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gv_choiceWordList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemRadioGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemRichTextEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gc_findWordList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gv_findWordList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CboSearchMethod.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rdoTarget.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lo_searchWord, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.loearch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlReplaceWordAll, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem20, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem12, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
