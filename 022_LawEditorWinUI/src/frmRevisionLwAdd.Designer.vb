<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRevisionLwAdd
    Inherits DevExpress.XtraEditors.XtraForm

    'Form은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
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
    '수정하려면 Windows Form 디자이너를 사용하십시오.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim serializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRevisionLwAdd))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TxtLwName = New DevExpress.XtraEditors.TextEdit()
        Me.CboLwType = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.LawBtn1 = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.BtnClose = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.BtnSelect = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.GrdLwList = New DevExpress.XtraGrid.GridControl()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn2 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn3 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.Panel1.SuspendLayout()
        CType(Me.TxtLwName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CboLwType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GrdLwList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackgroundImage = Global.LawEditor.WinUI.My.Resources.Resources.bg_pop1
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel1.Controls.Add(Me.TxtLwName)
        Me.Panel1.Controls.Add(Me.CboLwType)
        Me.Panel1.Controls.Add(Me.LawBtn1)
        Me.Panel1.Controls.Add(Me.BtnClose)
        Me.Panel1.Controls.Add(Me.BtnSelect)
        Me.Panel1.Controls.Add(Me.GrdLwList)
        Me.Panel1.Location = New System.Drawing.Point(-2, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(630, 455)
        Me.Panel1.TabIndex = 0
        '
        'TxtLwName
        '
        Me.TxtLwName.EditValue = ""
        Me.TxtLwName.ImeMode = System.Windows.Forms.ImeMode.Hangul
        Me.TxtLwName.Location = New System.Drawing.Point(120, 16)
        Me.TxtLwName.Name = "TxtLwName"
        Me.TxtLwName.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtLwName.Properties.Appearance.Options.UseFont = True
        Me.TxtLwName.Properties.AppearanceDisabled.Options.UseFont = True
        Me.TxtLwName.Properties.AppearanceFocused.Options.UseFont = True
        Me.TxtLwName.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.TxtLwName.Properties.AutoHeight = False
        Me.TxtLwName.Properties.NullText = "법령명을 입력하세요."
        Me.TxtLwName.Size = New System.Drawing.Size(438, 27)
        Me.TxtLwName.TabIndex = 12
        '
        'CboLwType
        '
        Me.CboLwType.Location = New System.Drawing.Point(14, 16)
        Me.CboLwType.Name = "CboLwType"
        Me.CboLwType.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboLwType.Properties.Appearance.Options.UseFont = True
        Me.CboLwType.Properties.AppearanceDisabled.Options.UseFont = True
        Me.CboLwType.Properties.AppearanceDropDown.Options.UseFont = True
        Me.CboLwType.Properties.AppearanceFocused.Options.UseFont = True
        Me.CboLwType.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.CboLwType.Properties.AutoHeight = False
        serializableAppearanceObject1.Options.UseFont = True
        Me.CboLwType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), serializableAppearanceObject1, "", Nothing, Nothing, True)})
        Me.CboLwType.Properties.DropDownRows = 20
        Me.CboLwType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.CboLwType.Size = New System.Drawing.Size(100, 27)
        Me.CboLwType.TabIndex = 11
        Me.CboLwType.TabStop = False
        '
        'LawBtn1
        '
        Me.LawBtn1.BackgroundImage = CType(resources.GetObject("LawBtn1.BackgroundImage"), System.Drawing.Image)
        Me.LawBtn1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LawBtn1.FlatAppearance.BorderSize = 0
        Me.LawBtn1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LawBtn1.Image = CType(resources.GetObject("LawBtn1.Image"), System.Drawing.Image)
        Me.LawBtn1.Location = New System.Drawing.Point(564, 16)
        Me.LawBtn1.Name = "LawBtn1"
        Me.LawBtn1.Size = New System.Drawing.Size(50, 27)
        Me.LawBtn1.TabIndex = 13
        Me.LawBtn1.UseVisualStyleBackColor = True
        '
        'BtnClose
        '
        Me.BtnClose.BackgroundImage = CType(resources.GetObject("BtnClose.BackgroundImage"), System.Drawing.Image)
        Me.BtnClose.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnClose.FlatAppearance.BorderSize = 0
        Me.BtnClose.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnClose.Location = New System.Drawing.Point(555, 413)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(65, 29)
        Me.BtnClose.TabIndex = 10
        Me.BtnClose.Text = "닫기"
        Me.BtnClose.UseVisualStyleBackColor = True
        '
        'BtnSelect
        '
        Me.BtnSelect.BackgroundImage = CType(resources.GetObject("BtnSelect.BackgroundImage"), System.Drawing.Image)
        Me.BtnSelect.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnSelect.FlatAppearance.BorderSize = 0
        Me.BtnSelect.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnSelect.Location = New System.Drawing.Point(484, 413)
        Me.BtnSelect.Name = "BtnSelect"
        Me.BtnSelect.Size = New System.Drawing.Size(65, 29)
        Me.BtnSelect.TabIndex = 9
        Me.BtnSelect.Text = "선택"
        Me.BtnSelect.UseVisualStyleBackColor = True
        '
        'GrdLwList
        '
        Me.GrdLwList.EmbeddedNavigator.Appearance.Options.UseFont = True
        Me.GrdLwList.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GrdLwList.Location = New System.Drawing.Point(11, 55)
        Me.GrdLwList.MainView = Me.GridView1
        Me.GrdLwList.Margin = New System.Windows.Forms.Padding(0)
        Me.GrdLwList.Name = "GrdLwList"
        Me.GrdLwList.Size = New System.Drawing.Size(609, 349)
        Me.GrdLwList.TabIndex = 6
        Me.GrdLwList.TabStop = False
        Me.GrdLwList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView1})
        '
        'GridView1
        '
        Me.GridView1.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn1, Me.GridColumn2, Me.GridColumn3})
        Me.GridView1.GridControl = Me.GrdLwList
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsBehavior.Editable = False
        Me.GridView1.OptionsBehavior.ReadOnly = True
        Me.GridView1.OptionsFilter.AllowFilterEditor = False
        Me.GridView1.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridView1.OptionsView.ShowGroupPanel = False
        '
        'GridColumn1
        '
        Me.GridColumn1.AppearanceCell.Options.UseFont = True
        Me.GridColumn1.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumn1.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn1.AppearanceHeader.Options.UseFont = True
        Me.GridColumn1.Caption = "번호"
        Me.GridColumn1.FieldName = "Val1"
        Me.GridColumn1.Name = "GridColumn1"
        Me.GridColumn1.OptionsColumn.AllowEdit = False
        Me.GridColumn1.OptionsColumn.AllowSize = False
        Me.GridColumn1.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridColumn1.OptionsColumn.FixedWidth = True
        Me.GridColumn1.OptionsColumn.ReadOnly = True
        Me.GridColumn1.OptionsFilter.AllowFilter = False
        Me.GridColumn1.Visible = True
        Me.GridColumn1.VisibleIndex = 0
        Me.GridColumn1.Width = 40
        '
        'GridColumn2
        '
        Me.GridColumn2.AppearanceCell.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridColumn2.AppearanceCell.Options.UseFont = True
        Me.GridColumn2.AppearanceCell.Options.UseTextOptions = True
        Me.GridColumn2.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridColumn2.AppearanceHeader.Options.UseFont = True
        Me.GridColumn2.Caption = "종류"
        Me.GridColumn2.FieldName = "Val2"
        Me.GridColumn2.Name = "GridColumn2"
        Me.GridColumn2.OptionsColumn.AllowEdit = False
        Me.GridColumn2.OptionsColumn.AllowSize = False
        Me.GridColumn2.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridColumn2.OptionsColumn.ReadOnly = True
        Me.GridColumn2.OptionsFilter.AllowFilter = False
        Me.GridColumn2.Width = 92
        '
        'GridColumn3
        '
        Me.GridColumn3.AppearanceCell.Options.UseFont = True
        Me.GridColumn3.AppearanceHeader.Options.UseFont = True
        Me.GridColumn3.Caption = "법령명"
        Me.GridColumn3.FieldName = "Val3"
        Me.GridColumn3.Name = "GridColumn3"
        Me.GridColumn3.OptionsColumn.AllowEdit = False
        Me.GridColumn3.OptionsColumn.AllowSize = False
        Me.GridColumn3.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridColumn3.OptionsColumn.ReadOnly = True
        Me.GridColumn3.OptionsFilter.AllowFilter = False
        Me.GridColumn3.Visible = True
        Me.GridColumn3.VisibleIndex = 1
        Me.GridColumn3.Width = 474
        '
        'frmRevisionLwAdd
        '
        Me.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.Appearance.Options.UseBackColor = True
        Me.Appearance.Options.UseFont = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(627, 465)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.LookAndFeel.SkinName = "Blue"
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(633, 392)
        Me.Name = "frmRevisionLwAdd"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "타법개정 법령 추가"
        Me.Panel1.ResumeLayout(False)
        CType(Me.TxtLwName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CboLwType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GrdLwList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TxtLwName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents CboLwType As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents LawBtn1 As FrameWork.Com.LawBtn
    Friend WithEvents BtnClose As FrameWork.Com.LawBtn
    Friend WithEvents BtnSelect As FrameWork.Com.LawBtn
    Friend WithEvents GrdLwList As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridColumn1 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn2 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn3 As DevExpress.XtraGrid.Columns.GridColumn
End Class
