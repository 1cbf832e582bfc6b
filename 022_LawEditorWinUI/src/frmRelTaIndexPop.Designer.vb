<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRelTaIndexPop
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRelTaIndexPop))
        Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject
        Dim SerializableAppearanceObject2 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject
        Me.saveFD = New System.Windows.Forms.SaveFileDialog
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl
        Me.LawBtn1 = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.btn_saveHwp = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.hwpView_FormFix = New LawEditor.FrameWork.HwpControl.LEHwpEdit
        Me.cb_orgDesc = New DevExpress.XtraEditors.ComboBoxEdit
        Me.cb_lawName = New DevExpress.XtraEditors.ComboBoxEdit
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup
        Me.EmptySpaceItem3 = New DevExpress.XtraLayout.EmptySpaceItem
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.cb_orgDesc.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cb_lawName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Appearance.Control.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.LayoutControl1.Appearance.Control.Options.UseFont = True
        Me.LayoutControl1.Appearance.ControlDisabled.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.LayoutControl1.Appearance.ControlDisabled.Options.UseFont = True
        Me.LayoutControl1.Appearance.ControlDropDown.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.LayoutControl1.Appearance.ControlDropDown.Options.UseFont = True
        Me.LayoutControl1.Appearance.ControlDropDownHeader.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.LayoutControl1.Appearance.ControlDropDownHeader.Options.UseFont = True
        Me.LayoutControl1.Appearance.ControlFocused.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.LayoutControl1.Appearance.ControlFocused.Options.UseFont = True
        Me.LayoutControl1.Appearance.ControlReadOnly.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.LayoutControl1.Appearance.ControlReadOnly.Options.UseFont = True
        Me.LayoutControl1.Appearance.DisabledLayoutGroupCaption.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.LayoutControl1.Appearance.DisabledLayoutGroupCaption.Options.UseFont = True
        Me.LayoutControl1.Appearance.DisabledLayoutItem.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.LayoutControl1.Appearance.DisabledLayoutItem.Options.UseFont = True
        Me.LayoutControl1.Controls.Add(Me.LawBtn1)
        Me.LayoutControl1.Controls.Add(Me.btn_saveHwp)
        Me.LayoutControl1.Controls.Add(Me.hwpView_FormFix)
        Me.LayoutControl1.Controls.Add(Me.cb_orgDesc)
        Me.LayoutControl1.Controls.Add(Me.cb_lawName)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(-1846, 242, 250, 350)
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(984, 761)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'LawBtn1
        '
        Me.LawBtn1.BackgroundImage = CType(resources.GetObject("LawBtn1.BackgroundImage"), System.Drawing.Image)
        Me.LawBtn1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LawBtn1.FlatAppearance.BorderSize = 0
        Me.LawBtn1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LawBtn1.Location = New System.Drawing.Point(914, 721)
        Me.LawBtn1.Margin = New System.Windows.Forms.Padding(0)
        Me.LawBtn1.Name = "LawBtn1"
        Me.LawBtn1.Size = New System.Drawing.Size(60, 30)
        Me.LawBtn1.TabIndex = 87
        Me.LawBtn1.Text = "닫기"
        Me.LawBtn1.UseVisualStyleBackColor = True
        '
        'btn_saveHwp
        '
        Me.btn_saveHwp.BackgroundImage = CType(resources.GetObject("btn_saveHwp.BackgroundImage"), System.Drawing.Image)
        Me.btn_saveHwp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_saveHwp.FlatAppearance.BorderSize = 0
        Me.btn_saveHwp.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_saveHwp.Location = New System.Drawing.Point(814, 721)
        Me.btn_saveHwp.Name = "btn_saveHwp"
        Me.btn_saveHwp.Size = New System.Drawing.Size(95, 30)
        Me.btn_saveHwp.TabIndex = 4
        Me.btn_saveHwp.Text = "저장(*.hwpx)"
        Me.btn_saveHwp.UseVisualStyleBackColor = True
        '
        'hwpView_FormFix
        '
        Me.hwpView_FormFix.Appearance.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.hwpView_FormFix.Appearance.Options.UseFont = True
        Me.hwpView_FormFix.Location = New System.Drawing.Point(2, 27)
        Me.hwpView_FormFix.Name = "hwpView_FormFix"
        Me.hwpView_FormFix.Size = New System.Drawing.Size(980, 692)
        Me.hwpView_FormFix.TabIndex = 86
        '
        'cb_orgDesc
        '
        Me.cb_orgDesc.Location = New System.Drawing.Point(10, 0)
        Me.cb_orgDesc.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_orgDesc.Name = "cb_orgDesc"
        Me.cb_orgDesc.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.cb_orgDesc.Properties.Appearance.Options.UseFont = True
        Me.cb_orgDesc.Properties.AppearanceDisabled.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.cb_orgDesc.Properties.AppearanceDisabled.Options.UseFont = True
        Me.cb_orgDesc.Properties.AppearanceDropDown.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.cb_orgDesc.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cb_orgDesc.Properties.AppearanceFocused.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.cb_orgDesc.Properties.AppearanceFocused.Options.UseFont = True
        Me.cb_orgDesc.Properties.AppearanceReadOnly.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.cb_orgDesc.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.cb_orgDesc.Properties.AutoHeight = False
        SerializableAppearanceObject1.Font = New System.Drawing.Font("굴림", 9.0!)
        SerializableAppearanceObject1.Options.UseFont = True
        Me.cb_orgDesc.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject1, "", Nothing, Nothing, True)})
        Me.cb_orgDesc.Properties.DropDownRows = 30
        Me.cb_orgDesc.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cb_orgDesc.Size = New System.Drawing.Size(289, 25)
        Me.cb_orgDesc.StyleController = Me.LayoutControl1
        Me.cb_orgDesc.TabIndex = 84
        '
        'cb_lawName
        '
        Me.cb_lawName.Location = New System.Drawing.Point(299, 0)
        Me.cb_lawName.Margin = New System.Windows.Forms.Padding(0)
        Me.cb_lawName.Name = "cb_lawName"
        Me.cb_lawName.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.cb_lawName.Properties.Appearance.Options.UseFont = True
        Me.cb_lawName.Properties.AppearanceDisabled.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.cb_lawName.Properties.AppearanceDisabled.Options.UseFont = True
        Me.cb_lawName.Properties.AppearanceDropDown.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.cb_lawName.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cb_lawName.Properties.AppearanceFocused.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.cb_lawName.Properties.AppearanceFocused.Options.UseFont = True
        Me.cb_lawName.Properties.AppearanceReadOnly.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.cb_lawName.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.cb_lawName.Properties.AutoHeight = False
        SerializableAppearanceObject2.Font = New System.Drawing.Font("굴림", 9.0!)
        SerializableAppearanceObject2.Options.UseFont = True
        Me.cb_lawName.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject2, "", Nothing, Nothing, True)})
        Me.cb_lawName.Properties.DropDownRows = 30
        Me.cb_lawName.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cb_lawName.Size = New System.Drawing.Size(665, 25)
        Me.cb_lawName.StyleController = Me.LayoutControl1
        Me.cb_lawName.TabIndex = 85
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.AppearanceGroup.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.LayoutControlGroup1.AppearanceGroup.Options.UseFont = True
        Me.LayoutControlGroup1.AppearanceItemCaption.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.LayoutControlGroup1.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlGroup1.AppearanceTabPage.Header.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.LayoutControlGroup1.AppearanceTabPage.Header.Options.UseFont = True
        Me.LayoutControlGroup1.AppearanceTabPage.HeaderActive.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.LayoutControlGroup1.AppearanceTabPage.HeaderActive.Options.UseFont = True
        Me.LayoutControlGroup1.AppearanceTabPage.HeaderDisabled.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.LayoutControlGroup1.AppearanceTabPage.HeaderDisabled.Options.UseFont = True
        Me.LayoutControlGroup1.AppearanceTabPage.HeaderHotTracked.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.LayoutControlGroup1.AppearanceTabPage.HeaderHotTracked.Options.UseFont = True
        Me.LayoutControlGroup1.AppearanceTabPage.PageClient.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.LayoutControlGroup1.AppearanceTabPage.PageClient.Options.UseFont = True
        Me.LayoutControlGroup1.CustomizationFormText = "LayoutControlGroup1"
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.EmptySpaceItem3, Me.LayoutControlItem1, Me.LayoutControlItem2, Me.LayoutControlItem3, Me.LayoutControlItem4, Me.LayoutControlItem5})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(984, 761)
        Me.LayoutControlGroup1.Text = "LayoutControlGroup1"
        Me.LayoutControlGroup1.TextVisible = False
        '
        'EmptySpaceItem3
        '
        Me.EmptySpaceItem3.AllowHotTrack = False
        Me.EmptySpaceItem3.AppearanceItemCaption.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.EmptySpaceItem3.AppearanceItemCaption.Options.UseFont = True
        Me.EmptySpaceItem3.CustomizationFormText = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Location = New System.Drawing.Point(0, 721)
        Me.EmptySpaceItem3.MaxSize = New System.Drawing.Size(0, 34)
        Me.EmptySpaceItem3.MinSize = New System.Drawing.Size(104, 34)
        Me.EmptySpaceItem3.Name = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Size = New System.Drawing.Size(814, 40)
        Me.EmptySpaceItem3.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.EmptySpaceItem3.Text = "EmptySpaceItem3"
        Me.EmptySpaceItem3.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.AppearanceItemCaption.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.LayoutControlItem1.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem1.Control = Me.cb_orgDesc
        Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.MaxSize = New System.Drawing.Size(310, 25)
        Me.LayoutControlItem1.MinSize = New System.Drawing.Size(50, 25)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Padding = New DevExpress.XtraLayout.Utils.Padding(10, 0, 0, 0)
        Me.LayoutControlItem1.Size = New System.Drawing.Size(299, 25)
        Me.LayoutControlItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem1.Text = "LayoutControlItem1"
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextToControlDistance = 0
        Me.LayoutControlItem1.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.AppearanceItemCaption.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.LayoutControlItem2.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem2.Control = Me.cb_lawName
        Me.LayoutControlItem2.CustomizationFormText = "LayoutControlItem2"
        Me.LayoutControlItem2.Location = New System.Drawing.Point(299, 0)
        Me.LayoutControlItem2.MaxSize = New System.Drawing.Size(0, 25)
        Me.LayoutControlItem2.MinSize = New System.Drawing.Size(50, 25)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 20, 0, 0)
        Me.LayoutControlItem2.Size = New System.Drawing.Size(685, 25)
        Me.LayoutControlItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem2.Text = "LayoutControlItem2"
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextToControlDistance = 0
        Me.LayoutControlItem2.TextVisible = False
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.AppearanceItemCaption.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.LayoutControlItem3.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem3.Control = Me.hwpView_FormFix
        Me.LayoutControlItem3.CustomizationFormText = "LayoutControlItem3"
        Me.LayoutControlItem3.Location = New System.Drawing.Point(0, 25)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(984, 696)
        Me.LayoutControlItem3.Text = "LayoutControlItem3"
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextToControlDistance = 0
        Me.LayoutControlItem3.TextVisible = False
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.AppearanceItemCaption.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.LayoutControlItem4.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem4.Control = Me.btn_saveHwp
        Me.LayoutControlItem4.CustomizationFormText = "LayoutControlItem4"
        Me.LayoutControlItem4.Location = New System.Drawing.Point(814, 721)
        Me.LayoutControlItem4.MaxSize = New System.Drawing.Size(100, 0)
        Me.LayoutControlItem4.MinSize = New System.Drawing.Size(100, 40)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem4.Size = New System.Drawing.Size(100, 40)
        Me.LayoutControlItem4.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem4.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 5, 0, 10)
        Me.LayoutControlItem4.Text = "LayoutControlItem4"
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextToControlDistance = 0
        Me.LayoutControlItem4.TextVisible = False
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.AppearanceItemCaption.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.LayoutControlItem5.AppearanceItemCaption.Options.UseFont = True
        Me.LayoutControlItem5.Control = Me.LawBtn1
        Me.LayoutControlItem5.CustomizationFormText = "LayoutControlItem5"
        Me.LayoutControlItem5.Location = New System.Drawing.Point(914, 721)
        Me.LayoutControlItem5.MaxSize = New System.Drawing.Size(70, 0)
        Me.LayoutControlItem5.MinSize = New System.Drawing.Size(70, 30)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 10, 0, 10)
        Me.LayoutControlItem5.Size = New System.Drawing.Size(70, 40)
        Me.LayoutControlItem5.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem5.Text = "LayoutControlItem5"
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem5.TextToControlDistance = 0
        Me.LayoutControlItem5.TextVisible = False
        '
        'frmRelTaIndexPop
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 761)
        Me.Controls.Add(Me.LayoutControl1)
        Me.MinimizeBox = False
        Me.Name = "frmRelTaIndexPop"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "조문별 연관법령 정보"
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.cb_orgDesc.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cb_lawName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents saveFD As System.Windows.Forms.SaveFileDialog
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents EmptySpaceItem3 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents cb_orgDesc As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cb_lawName As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents hwpView_FormFix As FrameWork.HwpControl.LEHwpEdit
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents btn_saveHwp As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LawBtn1 As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents LayoutControlItem5 As DevExpress.XtraLayout.LayoutControlItem
End Class
