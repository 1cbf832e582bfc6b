<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEnDateWrite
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
            Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEnDateWrite))
            Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
            Dim SerializableAppearanceObject2 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
            Dim SerializableAppearanceObject3 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
            Dim SerializableAppearanceObject4 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
            Dim SerializableAppearanceObject5 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
            Dim SerializableAppearanceObject6 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
            Me.RepositoryItemCheckEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
            Me.DtAPointDay_Basic = New DevExpress.XtraEditors.DateEdit()
            Me.TxtLapseDateInput_Basic = New DevExpress.XtraEditors.TextEdit()
            Me.CboLapseDateType_Basic = New DevExpress.XtraEditors.ComboBoxEdit()
            Me.TxtLapseDateInput_Danser = New DevExpress.XtraEditors.TextEdit()
            Me.DtAPointDay_Danser = New DevExpress.XtraEditors.DateEdit()
            Me.CboLapseDateType_Danser = New DevExpress.XtraEditors.ComboBoxEdit()
            Me.PnDanserControl = New DevExpress.XtraEditors.PanelControl()
            Me.MeEndateContent = New DevExpress.XtraEditors.MemoEdit()
            Me.PnLapseDate_Bacsic = New DevExpress.XtraEditors.PanelControl()
            Me.PnLapseDate_Danser = New DevExpress.XtraEditors.PanelControl()
            Me.RepositoryItemHyperLinkEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit()
            Me.RepositoryItemCheckEdit3 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
            Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
            Me.GroupControl2 = New DevExpress.XtraEditors.GroupControl()
            Me.GroupControl6 = New DevExpress.XtraEditors.GroupControl()
            Me.GrdDanserList = New DevExpress.XtraGrid.GridControl()
            Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
            Me.GridColumn1 = New DevExpress.XtraGrid.Columns.GridColumn()
            Me.GridColumn2 = New DevExpress.XtraGrid.Columns.GridColumn()
            Me.GridColumn3 = New DevExpress.XtraGrid.Columns.GridColumn()
            Me.GridColumn4 = New DevExpress.XtraGrid.Columns.GridColumn()
            Me.RepositoryItemHyperLinkEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit()
            Me.PanelControl7 = New DevExpress.XtraEditors.PanelControl()
            Me.RdoDanserEnDate = New DevExpress.XtraEditors.RadioGroup()
            Me.GroupControl8 = New DevExpress.XtraEditors.GroupControl()
            Me.PictureBox1 = New System.Windows.Forms.PictureBox()
            Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
            Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl()
            Me.GroupControl5 = New DevExpress.XtraEditors.GroupControl()
            Me.RdoBasicEnDate = New DevExpress.XtraEditors.RadioGroup()
            Me.PnEnDateControl = New DevExpress.XtraEditors.PanelControl()
            Me.GroupControl7 = New DevExpress.XtraEditors.GroupControl()
            Me.PictureBox5 = New System.Windows.Forms.PictureBox()
            Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
            Me.PanelControl4 = New DevExpress.XtraEditors.PanelControl()
            Me.PanelControl2 = New DevExpress.XtraEditors.PanelControl()
            Me.GroupControl4 = New DevExpress.XtraEditors.GroupControl()
            Me.GroupControl9 = New DevExpress.XtraEditors.GroupControl()
            Me.GroupControl10 = New DevExpress.XtraEditors.GroupControl()
            Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
            Me.GroupControl11 = New DevExpress.XtraEditors.GroupControl()
            Me.PictureBox6 = New System.Windows.Forms.PictureBox()
            Me.PanelControl3 = New DevExpress.XtraEditors.PanelControl()
            Me.btn_delList = New LawEditor.FrameWork.Com.LawBtn(Me.components)
            Me.LawBtn4 = New LawEditor.FrameWork.Com.LawBtn(Me.components)
            Me.LawBtn3 = New LawEditor.FrameWork.Com.LawBtn(Me.components)
            Me.btn_addList = New LawEditor.FrameWork.Com.LawBtn(Me.components)
            Me.LawBtn1 = New LawEditor.FrameWork.Com.LawBtn(Me.components)
            Me.TxtGongpo = New DevExpress.XtraEditors.TextEdit()
            Me.TxtDanser = New DevExpress.XtraEditors.TextEdit()
            CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.DtAPointDay_Basic.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.DtAPointDay_Basic.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.TxtLapseDateInput_Basic.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.CboLapseDateType_Basic.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.TxtLapseDateInput_Danser.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.DtAPointDay_Danser.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.DtAPointDay_Danser.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.CboLapseDateType_Danser.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.PnDanserControl, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.MeEndateContent.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.PnLapseDate_Bacsic, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.PnLapseDate_Bacsic.SuspendLayout()
            CType(Me.PnLapseDate_Danser, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.PnLapseDate_Danser.SuspendLayout()
            CType(Me.RepositoryItemHyperLinkEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.RepositoryItemCheckEdit3, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.PanelControl1.SuspendLayout()
            CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.GroupControl2.SuspendLayout()
            CType(Me.GroupControl6, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.GroupControl6.SuspendLayout()
            CType(Me.GrdDanserList, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.RepositoryItemHyperLinkEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.PanelControl7, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.PanelControl7.SuspendLayout()
            CType(Me.RdoDanserEnDate.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.GroupControl8, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.GroupControl8.SuspendLayout()
            CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.GroupControl1.SuspendLayout()
            CType(Me.GroupControl5, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.GroupControl5.SuspendLayout()
            CType(Me.RdoBasicEnDate.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.PnEnDateControl, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.GroupControl7, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.GroupControl7.SuspendLayout()
            CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.PanelControl4, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.PanelControl4.SuspendLayout()
            CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.PanelControl2.SuspendLayout()
            CType(Me.GroupControl4, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.GroupControl4.SuspendLayout()
            CType(Me.GroupControl9, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.GroupControl9.SuspendLayout()
            CType(Me.GroupControl10, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.GroupControl10.SuspendLayout()
            CType(Me.GroupControl11, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.GroupControl11.SuspendLayout()
            CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.PanelControl3, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.PanelControl3.SuspendLayout()
            CType(Me.TxtGongpo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.TxtDanser.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.SuspendLayout()
            '
            'RepositoryItemCheckEdit1
            '
            Me.RepositoryItemCheckEdit1.Appearance.Options.UseFont = True
            Me.RepositoryItemCheckEdit1.Appearance.Options.UseTextOptions = True
            Me.RepositoryItemCheckEdit1.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
            Me.RepositoryItemCheckEdit1.AppearanceDisabled.Options.UseFont = True
            Me.RepositoryItemCheckEdit1.AppearanceFocused.Options.UseFont = True
            Me.RepositoryItemCheckEdit1.AppearanceReadOnly.Options.UseFont = True
            Me.RepositoryItemCheckEdit1.AutoHeight = False
            Me.RepositoryItemCheckEdit1.Name = "RepositoryItemCheckEdit1"
            '
            'DtAPointDay_Basic
            '
            Me.DtAPointDay_Basic.EditValue = Nothing
            Me.DtAPointDay_Basic.Location = New System.Drawing.Point(856, 127)
            Me.DtAPointDay_Basic.Margin = New System.Windows.Forms.Padding(0)
            Me.DtAPointDay_Basic.Name = "DtAPointDay_Basic"
            Me.DtAPointDay_Basic.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.DtAPointDay_Basic.Properties.Appearance.Options.UseFont = True
            Me.DtAPointDay_Basic.Properties.Appearance.Options.UseTextOptions = True
            Me.DtAPointDay_Basic.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
            Me.DtAPointDay_Basic.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.DtAPointDay_Basic.Properties.AppearanceDisabled.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.DtAPointDay_Basic.Properties.AppearanceDisabled.Options.UseFont = True
            Me.DtAPointDay_Basic.Properties.AppearanceDropDown.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.DtAPointDay_Basic.Properties.AppearanceDropDown.Options.UseFont = True
            Me.DtAPointDay_Basic.Properties.AppearanceDropDownHeader.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.DtAPointDay_Basic.Properties.AppearanceDropDownHeader.Options.UseFont = True
            Me.DtAPointDay_Basic.Properties.AppearanceDropDownHeaderHighlight.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.DtAPointDay_Basic.Properties.AppearanceDropDownHeaderHighlight.Options.UseFont = True
            Me.DtAPointDay_Basic.Properties.AppearanceDropDownHighlight.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.DtAPointDay_Basic.Properties.AppearanceDropDownHighlight.Options.UseFont = True
            Me.DtAPointDay_Basic.Properties.AppearanceFocused.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.DtAPointDay_Basic.Properties.AppearanceFocused.Options.UseFont = True
            Me.DtAPointDay_Basic.Properties.AppearanceReadOnly.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.DtAPointDay_Basic.Properties.AppearanceReadOnly.Options.UseFont = True
            Me.DtAPointDay_Basic.Properties.AppearanceWeekNumber.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.DtAPointDay_Basic.Properties.AppearanceWeekNumber.Options.UseFont = True
            Me.DtAPointDay_Basic.Properties.AutoHeight = False
            SerializableAppearanceObject1.Options.UseFont = True
            Me.DtAPointDay_Basic.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject1, "", Nothing, Nothing, True)})
            Me.DtAPointDay_Basic.Properties.Mask.EditMask = "yyyy년 M월 d일"
            Me.DtAPointDay_Basic.Properties.Mask.UseMaskAsDisplayFormat = True
            Me.DtAPointDay_Basic.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
            Me.DtAPointDay_Basic.Properties.VistaTimeProperties.Appearance.Options.UseFont = True
            Me.DtAPointDay_Basic.Properties.VistaTimeProperties.AppearanceDisabled.Options.UseFont = True
            Me.DtAPointDay_Basic.Properties.VistaTimeProperties.AppearanceFocused.Options.UseFont = True
            Me.DtAPointDay_Basic.Properties.VistaTimeProperties.AppearanceReadOnly.Options.UseFont = True
            SerializableAppearanceObject2.Options.UseFont = True
            Me.DtAPointDay_Basic.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Delete, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject2, "", Nothing, Nothing, True)})
            Me.DtAPointDay_Basic.Size = New System.Drawing.Size(112, 21)
            Me.DtAPointDay_Basic.TabIndex = 30
            '
            'TxtLapseDateInput_Basic
            '
            Me.TxtLapseDateInput_Basic.Dock = System.Windows.Forms.DockStyle.Left
            Me.TxtLapseDateInput_Basic.EditValue = ""
            Me.TxtLapseDateInput_Basic.Location = New System.Drawing.Point(0, 0)
            Me.TxtLapseDateInput_Basic.Margin = New System.Windows.Forms.Padding(0)
            Me.TxtLapseDateInput_Basic.Name = "TxtLapseDateInput_Basic"
            Me.TxtLapseDateInput_Basic.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.TxtLapseDateInput_Basic.Properties.Appearance.Options.UseFont = True
            Me.TxtLapseDateInput_Basic.Properties.Appearance.Options.UseTextOptions = True
            Me.TxtLapseDateInput_Basic.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
            Me.TxtLapseDateInput_Basic.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.TxtLapseDateInput_Basic.Properties.AppearanceDisabled.Options.UseFont = True
            Me.TxtLapseDateInput_Basic.Properties.AppearanceFocused.Options.UseFont = True
            Me.TxtLapseDateInput_Basic.Properties.AppearanceReadOnly.Options.UseFont = True
            Me.TxtLapseDateInput_Basic.Properties.AutoHeight = False
            Me.TxtLapseDateInput_Basic.Size = New System.Drawing.Size(57, 21)
            Me.TxtLapseDateInput_Basic.TabIndex = 31
            '
            'CboLapseDateType_Basic
            '
            Me.CboLapseDateType_Basic.Dock = System.Windows.Forms.DockStyle.Fill
            Me.CboLapseDateType_Basic.Location = New System.Drawing.Point(57, 0)
            Me.CboLapseDateType_Basic.Margin = New System.Windows.Forms.Padding(0)
            Me.CboLapseDateType_Basic.Name = "CboLapseDateType_Basic"
            Me.CboLapseDateType_Basic.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.CboLapseDateType_Basic.Properties.Appearance.Options.UseFont = True
            Me.CboLapseDateType_Basic.Properties.Appearance.Options.UseTextOptions = True
            Me.CboLapseDateType_Basic.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
            Me.CboLapseDateType_Basic.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.CboLapseDateType_Basic.Properties.AppearanceDisabled.Options.UseFont = True
            Me.CboLapseDateType_Basic.Properties.AppearanceDropDown.Options.UseFont = True
            Me.CboLapseDateType_Basic.Properties.AppearanceFocused.Options.UseFont = True
            Me.CboLapseDateType_Basic.Properties.AppearanceReadOnly.Options.UseFont = True
            Me.CboLapseDateType_Basic.Properties.AutoHeight = False
            SerializableAppearanceObject3.Options.UseFont = True
            Me.CboLapseDateType_Basic.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject3, "", Nothing, Nothing, True)})
            Me.CboLapseDateType_Basic.Properties.Items.AddRange(New Object() {"일", "개월", "년"})
            Me.CboLapseDateType_Basic.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
            Me.CboLapseDateType_Basic.Size = New System.Drawing.Size(55, 21)
            Me.CboLapseDateType_Basic.TabIndex = 34
            '
            'TxtLapseDateInput_Danser
            '
            Me.TxtLapseDateInput_Danser.Dock = System.Windows.Forms.DockStyle.Left
            Me.TxtLapseDateInput_Danser.Location = New System.Drawing.Point(0, 0)
            Me.TxtLapseDateInput_Danser.Margin = New System.Windows.Forms.Padding(0)
            Me.TxtLapseDateInput_Danser.Name = "TxtLapseDateInput_Danser"
            Me.TxtLapseDateInput_Danser.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.TxtLapseDateInput_Danser.Properties.Appearance.Options.UseFont = True
            Me.TxtLapseDateInput_Danser.Properties.Appearance.Options.UseTextOptions = True
            Me.TxtLapseDateInput_Danser.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
            Me.TxtLapseDateInput_Danser.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.TxtLapseDateInput_Danser.Properties.AppearanceDisabled.Options.UseFont = True
            Me.TxtLapseDateInput_Danser.Properties.AppearanceFocused.Options.UseFont = True
            Me.TxtLapseDateInput_Danser.Properties.AppearanceReadOnly.Options.UseFont = True
            Me.TxtLapseDateInput_Danser.Properties.AutoHeight = False
            Me.TxtLapseDateInput_Danser.Size = New System.Drawing.Size(57, 22)
            Me.TxtLapseDateInput_Danser.TabIndex = 33
            '
            'DtAPointDay_Danser
            '
            Me.DtAPointDay_Danser.EditValue = Nothing
            Me.DtAPointDay_Danser.Location = New System.Drawing.Point(856, 197)
            Me.DtAPointDay_Danser.Margin = New System.Windows.Forms.Padding(0)
            Me.DtAPointDay_Danser.Name = "DtAPointDay_Danser"
            Me.DtAPointDay_Danser.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.DtAPointDay_Danser.Properties.Appearance.Options.UseFont = True
            Me.DtAPointDay_Danser.Properties.Appearance.Options.UseTextOptions = True
            Me.DtAPointDay_Danser.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
            Me.DtAPointDay_Danser.Properties.AppearanceDisabled.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.DtAPointDay_Danser.Properties.AppearanceDisabled.Options.UseFont = True
            Me.DtAPointDay_Danser.Properties.AppearanceDropDown.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.DtAPointDay_Danser.Properties.AppearanceDropDown.Options.UseFont = True
            Me.DtAPointDay_Danser.Properties.AppearanceDropDownHeader.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.DtAPointDay_Danser.Properties.AppearanceDropDownHeader.Options.UseFont = True
            Me.DtAPointDay_Danser.Properties.AppearanceDropDownHeaderHighlight.Options.UseFont = True
            Me.DtAPointDay_Danser.Properties.AppearanceDropDownHighlight.Options.UseFont = True
            Me.DtAPointDay_Danser.Properties.AppearanceFocused.Options.UseFont = True
            Me.DtAPointDay_Danser.Properties.AppearanceReadOnly.Options.UseFont = True
            Me.DtAPointDay_Danser.Properties.AppearanceWeekNumber.Options.UseFont = True
            Me.DtAPointDay_Danser.Properties.AutoHeight = False
            SerializableAppearanceObject4.Options.UseFont = True
            Me.DtAPointDay_Danser.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject4, "", Nothing, Nothing, True)})
            Me.DtAPointDay_Danser.Properties.Mask.EditMask = "yyyy년 M월 d일"
            Me.DtAPointDay_Danser.Properties.Mask.UseMaskAsDisplayFormat = True
            Me.DtAPointDay_Danser.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
            Me.DtAPointDay_Danser.Properties.VistaTimeProperties.Appearance.Options.UseFont = True
            Me.DtAPointDay_Danser.Properties.VistaTimeProperties.AppearanceDisabled.Options.UseFont = True
            Me.DtAPointDay_Danser.Properties.VistaTimeProperties.AppearanceFocused.Options.UseFont = True
            Me.DtAPointDay_Danser.Properties.VistaTimeProperties.AppearanceReadOnly.Options.UseFont = True
            SerializableAppearanceObject5.Options.UseFont = True
            Me.DtAPointDay_Danser.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Delete, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject5, "", Nothing, Nothing, True)})
            Me.DtAPointDay_Danser.Size = New System.Drawing.Size(112, 21)
            Me.DtAPointDay_Danser.TabIndex = 32
            '
            'CboLapseDateType_Danser
            '
            Me.CboLapseDateType_Danser.Dock = System.Windows.Forms.DockStyle.Fill
            Me.CboLapseDateType_Danser.Location = New System.Drawing.Point(57, 0)
            Me.CboLapseDateType_Danser.Margin = New System.Windows.Forms.Padding(0)
            Me.CboLapseDateType_Danser.Name = "CboLapseDateType_Danser"
            Me.CboLapseDateType_Danser.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.CboLapseDateType_Danser.Properties.Appearance.Options.UseFont = True
            Me.CboLapseDateType_Danser.Properties.Appearance.Options.UseTextOptions = True
            Me.CboLapseDateType_Danser.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
            Me.CboLapseDateType_Danser.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.CboLapseDateType_Danser.Properties.AppearanceDisabled.Options.UseFont = True
            Me.CboLapseDateType_Danser.Properties.AppearanceDropDown.Options.UseFont = True
            Me.CboLapseDateType_Danser.Properties.AppearanceFocused.Options.UseFont = True
            Me.CboLapseDateType_Danser.Properties.AppearanceReadOnly.Options.UseFont = True
            Me.CboLapseDateType_Danser.Properties.AutoHeight = False
            SerializableAppearanceObject6.Options.UseFont = True
            Me.CboLapseDateType_Danser.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject6, "", Nothing, Nothing, True)})
            Me.CboLapseDateType_Danser.Properties.Items.AddRange(New Object() {"일", "개월", "년"})
            Me.CboLapseDateType_Danser.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
            Me.CboLapseDateType_Danser.Size = New System.Drawing.Size(55, 22)
            Me.CboLapseDateType_Danser.TabIndex = 35
            '
            'PnDanserControl
            '
            Me.PnDanserControl.Appearance.BackColor = System.Drawing.Color.White
            Me.PnDanserControl.Appearance.Options.UseBackColor = True
            Me.PnDanserControl.Appearance.Options.UseFont = True
            Me.PnDanserControl.Location = New System.Drawing.Point(2, 159)
            Me.PnDanserControl.LookAndFeel.UseDefaultLookAndFeel = False
            Me.PnDanserControl.Margin = New System.Windows.Forms.Padding(0)
            Me.PnDanserControl.Name = "PnDanserControl"
            Me.PnDanserControl.Size = New System.Drawing.Size(136, 35)
            Me.PnDanserControl.TabIndex = 25
            '
            'MeEndateContent
            '
            Me.MeEndateContent.Dock = System.Windows.Forms.DockStyle.Fill
            Me.MeEndateContent.Location = New System.Drawing.Point(0, 0)
            Me.MeEndateContent.Margin = New System.Windows.Forms.Padding(0)
            Me.MeEndateContent.Name = "MeEndateContent"
            Me.MeEndateContent.Properties.Appearance.Font = New System.Drawing.Font("굴림", 12.0!)
            Me.MeEndateContent.Properties.Appearance.Options.UseFont = True
            Me.MeEndateContent.Properties.AppearanceDisabled.Font = New System.Drawing.Font("굴림", 12.0!)
            Me.MeEndateContent.Properties.AppearanceDisabled.Options.UseFont = True
            Me.MeEndateContent.Properties.AppearanceFocused.Font = New System.Drawing.Font("굴림", 12.0!)
            Me.MeEndateContent.Properties.AppearanceFocused.Options.UseFont = True
            Me.MeEndateContent.Properties.AppearanceReadOnly.Font = New System.Drawing.Font("굴림", 12.0!)
            Me.MeEndateContent.Properties.AppearanceReadOnly.Options.UseFont = True
            Me.MeEndateContent.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
            Me.MeEndateContent.Size = New System.Drawing.Size(323, 361)
            Me.MeEndateContent.TabIndex = 1
            Me.MeEndateContent.TabStop = False
            '
            'PnLapseDate_Bacsic
            '
            Me.PnLapseDate_Bacsic.Appearance.BackColor = System.Drawing.Color.Transparent
            Me.PnLapseDate_Bacsic.Appearance.Options.UseBackColor = True
            Me.PnLapseDate_Bacsic.Appearance.Options.UseFont = True
            Me.PnLapseDate_Bacsic.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
            Me.PnLapseDate_Bacsic.Controls.Add(Me.CboLapseDateType_Basic)
            Me.PnLapseDate_Bacsic.Controls.Add(Me.TxtLapseDateInput_Basic)
            Me.PnLapseDate_Bacsic.Location = New System.Drawing.Point(856, 156)
            Me.PnLapseDate_Bacsic.Margin = New System.Windows.Forms.Padding(0)
            Me.PnLapseDate_Bacsic.Name = "PnLapseDate_Bacsic"
            Me.PnLapseDate_Bacsic.Size = New System.Drawing.Size(112, 21)
            Me.PnLapseDate_Bacsic.TabIndex = 36
            '
            'PnLapseDate_Danser
            '
            Me.PnLapseDate_Danser.Appearance.BackColor = System.Drawing.Color.Transparent
            Me.PnLapseDate_Danser.Appearance.Options.UseBackColor = True
            Me.PnLapseDate_Danser.Appearance.Options.UseFont = True
            Me.PnLapseDate_Danser.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
            Me.PnLapseDate_Danser.Controls.Add(Me.CboLapseDateType_Danser)
            Me.PnLapseDate_Danser.Controls.Add(Me.TxtLapseDateInput_Danser)
            Me.PnLapseDate_Danser.Location = New System.Drawing.Point(856, 231)
            Me.PnLapseDate_Danser.Margin = New System.Windows.Forms.Padding(0)
            Me.PnLapseDate_Danser.Name = "PnLapseDate_Danser"
            Me.PnLapseDate_Danser.Size = New System.Drawing.Size(112, 22)
            Me.PnLapseDate_Danser.TabIndex = 37
            '
            'RepositoryItemHyperLinkEdit1
            '
            Me.RepositoryItemHyperLinkEdit1.Appearance.Options.UseFont = True
            Me.RepositoryItemHyperLinkEdit1.AppearanceDisabled.Options.UseFont = True
            Me.RepositoryItemHyperLinkEdit1.AppearanceFocused.Options.UseFont = True
            Me.RepositoryItemHyperLinkEdit1.AppearanceReadOnly.Options.UseFont = True
            Me.RepositoryItemHyperLinkEdit1.AutoHeight = False
            Me.RepositoryItemHyperLinkEdit1.Name = "RepositoryItemHyperLinkEdit1"
            '
            'RepositoryItemCheckEdit3
            '
            Me.RepositoryItemCheckEdit3.Appearance.Options.UseFont = True
            Me.RepositoryItemCheckEdit3.AppearanceDisabled.Options.UseFont = True
            Me.RepositoryItemCheckEdit3.AppearanceFocused.Options.UseFont = True
            Me.RepositoryItemCheckEdit3.AppearanceReadOnly.Options.UseFont = True
            Me.RepositoryItemCheckEdit3.AutoHeight = False
            Me.RepositoryItemCheckEdit3.Name = "RepositoryItemCheckEdit3"
            '
            'PanelControl1
            '
            Me.PanelControl1.Appearance.Options.UseFont = True
            Me.PanelControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
            Me.PanelControl1.Controls.Add(Me.GroupControl2)
            Me.PanelControl1.Controls.Add(Me.GroupControl1)
            Me.PanelControl1.Location = New System.Drawing.Point(0, 0)
            Me.PanelControl1.Margin = New System.Windows.Forms.Padding(0)
            Me.PanelControl1.Name = "PanelControl1"
            Me.PanelControl1.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
            Me.PanelControl1.Size = New System.Drawing.Size(464, 391)
            Me.PanelControl1.TabIndex = 4
            '
            'GroupControl2
            '
            Me.GroupControl2.Appearance.BackColor = System.Drawing.Color.Transparent
            Me.GroupControl2.Appearance.Options.UseBackColor = True
            Me.GroupControl2.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
            Me.GroupControl2.Controls.Add(Me.GroupControl6)
            Me.GroupControl2.Controls.Add(Me.GroupControl8)
            Me.GroupControl2.Dock = System.Windows.Forms.DockStyle.Fill
            Me.GroupControl2.Location = New System.Drawing.Point(10, 62)
            Me.GroupControl2.Name = "GroupControl2"
            Me.GroupControl2.ShowCaption = False
            Me.GroupControl2.Size = New System.Drawing.Size(454, 329)
            Me.GroupControl2.TabIndex = 41
            Me.GroupControl2.Text = "GroupControl3"
            '
            'GroupControl6
            '
            Me.GroupControl6.Appearance.BackColor = System.Drawing.Color.Transparent
            Me.GroupControl6.Appearance.Options.UseBackColor = True
            Me.GroupControl6.Controls.Add(Me.GrdDanserList)
            Me.GroupControl6.Controls.Add(Me.PanelControl7)
            Me.GroupControl6.Dock = System.Windows.Forms.DockStyle.Fill
            Me.GroupControl6.Location = New System.Drawing.Point(0, 30)
            Me.GroupControl6.Name = "GroupControl6"
            Me.GroupControl6.ShowCaption = False
            Me.GroupControl6.Size = New System.Drawing.Size(454, 299)
            Me.GroupControl6.TabIndex = 36
            Me.GroupControl6.Text = "GroupControl6"
            '
            'GrdDanserList
            '
            Me.GrdDanserList.Dock = System.Windows.Forms.DockStyle.Fill
            Me.GrdDanserList.Location = New System.Drawing.Point(2, 2)
            Me.GrdDanserList.MainView = Me.GridView1
            Me.GrdDanserList.Name = "GrdDanserList"
            Me.GrdDanserList.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemHyperLinkEdit2})
            Me.GrdDanserList.Size = New System.Drawing.Size(311, 295)
            Me.GrdDanserList.TabIndex = 0
            Me.GrdDanserList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView1})
            '
            'GridView1
            '
            Me.GridView1.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn1, Me.GridColumn2, Me.GridColumn3, Me.GridColumn4})
            Me.GridView1.GridControl = Me.GrdDanserList
            Me.GridView1.Name = "GridView1"
            Me.GridView1.OptionsSelection.EnableAppearanceFocusedCell = False
            '
            'GridColumn1
            '
            Me.GridColumn1.AppearanceCell.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.GridColumn1.AppearanceCell.Options.UseFont = True
            Me.GridColumn1.AppearanceHeader.Options.UseFont = True
            Me.GridColumn1.Caption = "선택"
            Me.GridColumn1.FieldName = "Val1"
            Me.GridColumn1.Name = "GridColumn1"
            Me.GridColumn1.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
            Me.GridColumn1.OptionsColumn.FixedWidth = True
            Me.GridColumn1.Width = 40
            '
            'GridColumn2
            '
            Me.GridColumn2.AppearanceCell.Options.UseFont = True
            Me.GridColumn2.AppearanceHeader.Options.UseFont = True
            Me.GridColumn2.Caption = "조문"
            Me.GridColumn2.FieldName = "Val2"
            Me.GridColumn2.Name = "GridColumn2"
            Me.GridColumn2.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
            Me.GridColumn2.Visible = True
            Me.GridColumn2.VisibleIndex = 0
            Me.GridColumn2.Width = 129
            '
            'GridColumn3
            '
            Me.GridColumn3.AppearanceCell.Options.UseFont = True
            Me.GridColumn3.AppearanceCell.Options.UseTextOptions = True
            Me.GridColumn3.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
            Me.GridColumn3.AppearanceHeader.Options.UseFont = True
            Me.GridColumn3.Caption = "시행일"
            Me.GridColumn3.FieldName = "Val3"
            Me.GridColumn3.Name = "GridColumn3"
            Me.GridColumn3.OptionsColumn.AllowEdit = False
            Me.GridColumn3.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
            Me.GridColumn3.OptionsColumn.ReadOnly = True
            Me.GridColumn3.Visible = True
            Me.GridColumn3.VisibleIndex = 1
            Me.GridColumn3.Width = 131
            '
            'GridColumn4
            '
            Me.GridColumn4.AppearanceCell.Options.UseFont = True
            Me.GridColumn4.AppearanceCell.Options.UseTextOptions = True
            Me.GridColumn4.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
            Me.GridColumn4.AppearanceHeader.Options.UseFont = True
            Me.GridColumn4.Caption = "삭제"
            Me.GridColumn4.ColumnEdit = Me.RepositoryItemHyperLinkEdit2
            Me.GridColumn4.FieldName = "Val4"
            Me.GridColumn4.Name = "GridColumn4"
            Me.GridColumn4.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
            Me.GridColumn4.OptionsColumn.FixedWidth = True
            Me.GridColumn4.Visible = True
            Me.GridColumn4.VisibleIndex = 2
            Me.GridColumn4.Width = 35
            '
            'RepositoryItemHyperLinkEdit2
            '
            Me.RepositoryItemHyperLinkEdit2.Appearance.Options.UseTextOptions = True
            Me.RepositoryItemHyperLinkEdit2.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
            Me.RepositoryItemHyperLinkEdit2.AutoHeight = False
            Me.RepositoryItemHyperLinkEdit2.Name = "RepositoryItemHyperLinkEdit2"
            '
            'PanelControl7
            '
            Me.PanelControl7.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
            Me.PanelControl7.Appearance.Options.UseBackColor = True
            Me.PanelControl7.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
            Me.PanelControl7.Controls.Add(Me.PnDanserControl)
            Me.PanelControl7.Controls.Add(Me.RdoDanserEnDate)
            Me.PanelControl7.Dock = System.Windows.Forms.DockStyle.Right
            Me.PanelControl7.Location = New System.Drawing.Point(313, 2)
            Me.PanelControl7.Margin = New System.Windows.Forms.Padding(0)
            Me.PanelControl7.Name = "PanelControl7"
            Me.PanelControl7.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
            Me.PanelControl7.Size = New System.Drawing.Size(139, 295)
            Me.PanelControl7.TabIndex = 40
            '
            'RdoDanserEnDate
            '
            Me.RdoDanserEnDate.Location = New System.Drawing.Point(2, 59)
            Me.RdoDanserEnDate.Margin = New System.Windows.Forms.Padding(0)
            Me.RdoDanserEnDate.Name = "RdoDanserEnDate"
            Me.RdoDanserEnDate.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.RdoDanserEnDate.Properties.Appearance.Options.UseFont = True
            Me.RdoDanserEnDate.Properties.AppearanceDisabled.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.RdoDanserEnDate.Properties.AppearanceDisabled.Options.UseFont = True
            Me.RdoDanserEnDate.Properties.AppearanceFocused.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.RdoDanserEnDate.Properties.AppearanceFocused.Options.UseFont = True
            Me.RdoDanserEnDate.Properties.AppearanceReadOnly.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.RdoDanserEnDate.Properties.AppearanceReadOnly.Options.UseFont = True
            Me.RdoDanserEnDate.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
            Me.RdoDanserEnDate.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem("0", "공포한 날"), New DevExpress.XtraEditors.Controls.RadioGroupItem("1", "특정한 날"), New DevExpress.XtraEditors.Controls.RadioGroupItem("2", "경과한 날")})
            Me.RdoDanserEnDate.Size = New System.Drawing.Size(136, 99)
            Me.RdoDanserEnDate.TabIndex = 29
            '
            'GroupControl8
            '
            Me.GroupControl8.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
            Me.GroupControl8.Appearance.Options.UseBackColor = True
            Me.GroupControl8.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
            Me.GroupControl8.Controls.Add(Me.PictureBox1)
            Me.GroupControl8.Controls.Add(Me.LabelControl1)
            Me.GroupControl8.Dock = System.Windows.Forms.DockStyle.Top
            Me.GroupControl8.Location = New System.Drawing.Point(0, 0)
            Me.GroupControl8.Name = "GroupControl8"
            Me.GroupControl8.ShowCaption = False
            Me.GroupControl8.Size = New System.Drawing.Size(454, 30)
            Me.GroupControl8.TabIndex = 35
            Me.GroupControl8.Text = "GroupControl8"
            '
            'PictureBox1
            '
            Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
            Me.PictureBox1.Location = New System.Drawing.Point(83, 13)
            Me.PictureBox1.Name = "PictureBox1"
            Me.PictureBox1.Size = New System.Drawing.Size(360, 3)
            Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
            Me.PictureBox1.TabIndex = 16
            Me.PictureBox1.TabStop = False
            '
            'LabelControl1
            '
            Me.LabelControl1.Appearance.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
            Me.LabelControl1.Location = New System.Drawing.Point(2, 8)
            Me.LabelControl1.Name = "LabelControl1"
            Me.LabelControl1.Size = New System.Drawing.Size(75, 13)
            Me.LabelControl1.TabIndex = 15
            Me.LabelControl1.Text = "단서 시행일"
            '
            'GroupControl1
            '
            Me.GroupControl1.Appearance.BackColor = System.Drawing.Color.Transparent
            Me.GroupControl1.Appearance.Options.UseBackColor = True
            Me.GroupControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
            Me.GroupControl1.Controls.Add(Me.GroupControl5)
            Me.GroupControl1.Controls.Add(Me.GroupControl7)
            Me.GroupControl1.Dock = System.Windows.Forms.DockStyle.Top
            Me.GroupControl1.Location = New System.Drawing.Point(10, 0)
            Me.GroupControl1.Name = "GroupControl1"
            Me.GroupControl1.ShowCaption = False
            Me.GroupControl1.Size = New System.Drawing.Size(454, 62)
            Me.GroupControl1.TabIndex = 40
            Me.GroupControl1.Text = "GroupControl3"
            '
            'GroupControl5
            '
            Me.GroupControl5.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
            Me.GroupControl5.Appearance.Options.UseBackColor = True
            Me.GroupControl5.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
            Me.GroupControl5.Controls.Add(Me.RdoBasicEnDate)
            Me.GroupControl5.Controls.Add(Me.PnEnDateControl)
            Me.GroupControl5.Dock = System.Windows.Forms.DockStyle.Fill
            Me.GroupControl5.Location = New System.Drawing.Point(0, 30)
            Me.GroupControl5.Name = "GroupControl5"
            Me.GroupControl5.ShowCaption = False
            Me.GroupControl5.Size = New System.Drawing.Size(454, 32)
            Me.GroupControl5.TabIndex = 36
            Me.GroupControl5.Text = "GroupControl5"
            '
            'RdoBasicEnDate
            '
            Me.RdoBasicEnDate.Location = New System.Drawing.Point(0, 3)
            Me.RdoBasicEnDate.Margin = New System.Windows.Forms.Padding(0)
            Me.RdoBasicEnDate.Name = "RdoBasicEnDate"
            Me.RdoBasicEnDate.Properties.AllowFocused = False
            Me.RdoBasicEnDate.Properties.Appearance.BackColor = System.Drawing.Color.White
            Me.RdoBasicEnDate.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.RdoBasicEnDate.Properties.Appearance.Options.UseBackColor = True
            Me.RdoBasicEnDate.Properties.Appearance.Options.UseFont = True
            Me.RdoBasicEnDate.Properties.Appearance.Options.UseTextOptions = True
            Me.RdoBasicEnDate.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
            Me.RdoBasicEnDate.Properties.AppearanceDisabled.Options.UseFont = True
            Me.RdoBasicEnDate.Properties.AppearanceFocused.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.RdoBasicEnDate.Properties.AppearanceFocused.Options.UseFont = True
            Me.RdoBasicEnDate.Properties.AppearanceReadOnly.Options.UseFont = True
            Me.RdoBasicEnDate.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
            Me.RdoBasicEnDate.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem("0", "공포한 날"), New DevExpress.XtraEditors.Controls.RadioGroupItem("1", "특정한 날"), New DevExpress.XtraEditors.Controls.RadioGroupItem("2", "경과한 날")})
            Me.RdoBasicEnDate.Size = New System.Drawing.Size(319, 26)
            Me.RdoBasicEnDate.TabIndex = 23
            '
            'PnEnDateControl
            '
            Me.PnEnDateControl.Appearance.BackColor = System.Drawing.Color.White
            Me.PnEnDateControl.Appearance.Options.UseBackColor = True
            Me.PnEnDateControl.Appearance.Options.UseFont = True
            Me.PnEnDateControl.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
            Me.PnEnDateControl.Dock = System.Windows.Forms.DockStyle.Right
            Me.PnEnDateControl.Location = New System.Drawing.Point(319, 0)
            Me.PnEnDateControl.LookAndFeel.UseDefaultLookAndFeel = False
            Me.PnEnDateControl.Margin = New System.Windows.Forms.Padding(0)
            Me.PnEnDateControl.Name = "PnEnDateControl"
            Me.PnEnDateControl.Size = New System.Drawing.Size(135, 32)
            Me.PnEnDateControl.TabIndex = 22
            '
            'GroupControl7
            '
            Me.GroupControl7.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
            Me.GroupControl7.Appearance.Options.UseBackColor = True
            Me.GroupControl7.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
            Me.GroupControl7.Controls.Add(Me.PictureBox5)
            Me.GroupControl7.Controls.Add(Me.LabelControl5)
            Me.GroupControl7.Dock = System.Windows.Forms.DockStyle.Top
            Me.GroupControl7.Location = New System.Drawing.Point(0, 0)
            Me.GroupControl7.Name = "GroupControl7"
            Me.GroupControl7.ShowCaption = False
            Me.GroupControl7.Size = New System.Drawing.Size(454, 30)
            Me.GroupControl7.TabIndex = 35
            Me.GroupControl7.Text = "GroupControl7"
            '
            'PictureBox5
            '
            Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
            Me.PictureBox5.Location = New System.Drawing.Point(83, 13)
            Me.PictureBox5.Name = "PictureBox5"
            Me.PictureBox5.Size = New System.Drawing.Size(360, 3)
            Me.PictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
            Me.PictureBox5.TabIndex = 16
            Me.PictureBox5.TabStop = False
            '
            'LabelControl5
            '
            Me.LabelControl5.Appearance.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
            Me.LabelControl5.Location = New System.Drawing.Point(2, 8)
            Me.LabelControl5.Name = "LabelControl5"
            Me.LabelControl5.Size = New System.Drawing.Size(75, 13)
            Me.LabelControl5.TabIndex = 15
            Me.LabelControl5.Text = "기본 시행일"
            '
            'PanelControl4
            '
            Me.PanelControl4.Appearance.Options.UseFont = True
            Me.PanelControl4.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
            Me.PanelControl4.Controls.Add(Me.PanelControl1)
            Me.PanelControl4.Controls.Add(Me.PanelControl2)
            Me.PanelControl4.Dock = System.Windows.Forms.DockStyle.Left
            Me.PanelControl4.Location = New System.Drawing.Point(0, 0)
            Me.PanelControl4.Margin = New System.Windows.Forms.Padding(0)
            Me.PanelControl4.Name = "PanelControl4"
            Me.PanelControl4.Size = New System.Drawing.Size(797, 391)
            Me.PanelControl4.TabIndex = 27
            '
            'PanelControl2
            '
            Me.PanelControl2.Appearance.Options.UseFont = True
            Me.PanelControl2.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
            Me.PanelControl2.Controls.Add(Me.GroupControl4)
            Me.PanelControl2.Dock = System.Windows.Forms.DockStyle.Right
            Me.PanelControl2.Location = New System.Drawing.Point(464, 0)
            Me.PanelControl2.Margin = New System.Windows.Forms.Padding(0)
            Me.PanelControl2.Name = "PanelControl2"
            Me.PanelControl2.Size = New System.Drawing.Size(333, 391)
            Me.PanelControl2.TabIndex = 28
            '
            'GroupControl4
            '
            Me.GroupControl4.Appearance.BackColor = System.Drawing.Color.Transparent
            Me.GroupControl4.Appearance.Options.UseBackColor = True
            Me.GroupControl4.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
            Me.GroupControl4.Controls.Add(Me.GroupControl9)
            Me.GroupControl4.Controls.Add(Me.GroupControl10)
            Me.GroupControl4.Controls.Add(Me.GroupControl11)
            Me.GroupControl4.Dock = System.Windows.Forms.DockStyle.Fill
            Me.GroupControl4.Location = New System.Drawing.Point(0, 0)
            Me.GroupControl4.Name = "GroupControl4"
            Me.GroupControl4.ShowCaption = False
            Me.GroupControl4.Size = New System.Drawing.Size(333, 391)
            Me.GroupControl4.TabIndex = 37
            Me.GroupControl4.Text = "GroupControl3"
            '
            'GroupControl9
            '
            Me.GroupControl9.Appearance.BackColor = System.Drawing.Color.Transparent
            Me.GroupControl9.Appearance.Options.UseBackColor = True
            Me.GroupControl9.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
            Me.GroupControl9.Controls.Add(Me.MeEndateContent)
            Me.GroupControl9.Dock = System.Windows.Forms.DockStyle.Fill
            Me.GroupControl9.Location = New System.Drawing.Point(10, 30)
            Me.GroupControl9.Name = "GroupControl9"
            Me.GroupControl9.ShowCaption = False
            Me.GroupControl9.Size = New System.Drawing.Size(323, 361)
            Me.GroupControl9.TabIndex = 36
            Me.GroupControl9.Text = "GroupControl9"
            '
            'GroupControl10
            '
            Me.GroupControl10.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
            Me.GroupControl10.Appearance.Options.UseBackColor = True
            Me.GroupControl10.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
            Me.GroupControl10.Controls.Add(Me.LabelControl2)
            Me.GroupControl10.Dock = System.Windows.Forms.DockStyle.Top
            Me.GroupControl10.Location = New System.Drawing.Point(10, 0)
            Me.GroupControl10.Name = "GroupControl10"
            Me.GroupControl10.ShowCaption = False
            Me.GroupControl10.Size = New System.Drawing.Size(323, 30)
            Me.GroupControl10.TabIndex = 35
            Me.GroupControl10.Text = "GroupControl10"
            '
            'LabelControl2
            '
            Me.LabelControl2.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.LabelControl2.Location = New System.Drawing.Point(9, 8)
            Me.LabelControl2.Name = "LabelControl2"
            Me.LabelControl2.Size = New System.Drawing.Size(88, 12)
            Me.LabelControl2.TabIndex = 15
            Me.LabelControl2.Text = "시행일 조문내용"
            '
            'GroupControl11
            '
            Me.GroupControl11.Appearance.BackColor = System.Drawing.Color.Transparent
            Me.GroupControl11.Appearance.Options.UseBackColor = True
            Me.GroupControl11.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
            Me.GroupControl11.Controls.Add(Me.PictureBox6)
            Me.GroupControl11.Dock = System.Windows.Forms.DockStyle.Left
            Me.GroupControl11.Location = New System.Drawing.Point(0, 0)
            Me.GroupControl11.Name = "GroupControl11"
            Me.GroupControl11.ShowCaption = False
            Me.GroupControl11.Size = New System.Drawing.Size(10, 391)
            Me.GroupControl11.TabIndex = 37
            Me.GroupControl11.Text = "GroupControl11"
            '
            'PictureBox6
            '
            Me.PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
            Me.PictureBox6.Location = New System.Drawing.Point(4, 7)
            Me.PictureBox6.Name = "PictureBox6"
            Me.PictureBox6.Size = New System.Drawing.Size(2, 385)
            Me.PictureBox6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
            Me.PictureBox6.TabIndex = 16
            Me.PictureBox6.TabStop = False
            '
            'PanelControl3
            '
            Me.PanelControl3.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
            Me.PanelControl3.Appearance.Options.UseBackColor = True
            Me.PanelControl3.Appearance.Options.UseFont = True
            Me.PanelControl3.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
            Me.PanelControl3.Controls.Add(Me.btn_delList)
            Me.PanelControl3.Controls.Add(Me.LawBtn4)
            Me.PanelControl3.Controls.Add(Me.LawBtn3)
            Me.PanelControl3.Controls.Add(Me.btn_addList)
            Me.PanelControl3.Controls.Add(Me.LawBtn1)
            Me.PanelControl3.Dock = System.Windows.Forms.DockStyle.Bottom
            Me.PanelControl3.Location = New System.Drawing.Point(0, 391)
            Me.PanelControl3.Margin = New System.Windows.Forms.Padding(0)
            Me.PanelControl3.Name = "PanelControl3"
            Me.PanelControl3.Size = New System.Drawing.Size(799, 45)
            Me.PanelControl3.TabIndex = 38
            '
            'btn_delList
            '
            Me.btn_delList.BackgroundImage = CType(resources.GetObject("btn_delList.BackgroundImage"), System.Drawing.Image)
            Me.btn_delList.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
            Me.btn_delList.FlatAppearance.BorderSize = 0
            Me.btn_delList.FlatStyle = System.Windows.Forms.FlatStyle.Popup
            Me.btn_delList.Location = New System.Drawing.Point(276, 8)
            Me.btn_delList.Name = "btn_delList"
            Me.btn_delList.Size = New System.Drawing.Size(47, 29)
            Me.btn_delList.TabIndex = 8
            Me.btn_delList.Text = "삭제"
            Me.btn_delList.UseVisualStyleBackColor = True
            '
            'LawBtn4
            '
            Me.LawBtn4.BackgroundImage = CType(resources.GetObject("LawBtn4.BackgroundImage"), System.Drawing.Image)
            Me.LawBtn4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
            Me.LawBtn4.FlatAppearance.BorderSize = 0
            Me.LawBtn4.FlatStyle = System.Windows.Forms.FlatStyle.Popup
            Me.LawBtn4.Location = New System.Drawing.Point(740, 8)
            Me.LawBtn4.Name = "LawBtn4"
            Me.LawBtn4.Size = New System.Drawing.Size(47, 29)
            Me.LawBtn4.TabIndex = 7
            Me.LawBtn4.Text = "닫기"
            Me.LawBtn4.UseVisualStyleBackColor = True
            '
            'LawBtn3
            '
            Me.LawBtn3.BackgroundImage = CType(resources.GetObject("LawBtn3.BackgroundImage"), System.Drawing.Image)
            Me.LawBtn3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
            Me.LawBtn3.FlatAppearance.BorderSize = 0
            Me.LawBtn3.FlatStyle = System.Windows.Forms.FlatStyle.Popup
            Me.LawBtn3.Location = New System.Drawing.Point(687, 8)
            Me.LawBtn3.Name = "LawBtn3"
            Me.LawBtn3.Size = New System.Drawing.Size(47, 29)
            Me.LawBtn3.TabIndex = 6
            Me.LawBtn3.Text = "적용"
            Me.LawBtn3.UseVisualStyleBackColor = True
            '
            'btn_addList
            '
            Me.btn_addList.BackgroundImage = CType(resources.GetObject("btn_addList.BackgroundImage"), System.Drawing.Image)
            Me.btn_addList.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
            Me.btn_addList.FlatAppearance.BorderSize = 0
            Me.btn_addList.FlatStyle = System.Windows.Forms.FlatStyle.Popup
            Me.btn_addList.Location = New System.Drawing.Point(223, 8)
            Me.btn_addList.Name = "btn_addList"
            Me.btn_addList.Size = New System.Drawing.Size(47, 29)
            Me.btn_addList.TabIndex = 5
            Me.btn_addList.Text = "추가"
            Me.btn_addList.UseVisualStyleBackColor = True
            '
            'LawBtn1
            '
            Me.LawBtn1.BackgroundImage = CType(resources.GetObject("LawBtn1.BackgroundImage"), System.Drawing.Image)
            Me.LawBtn1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
            Me.LawBtn1.FlatAppearance.BorderSize = 0
            Me.LawBtn1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
            Me.LawBtn1.Location = New System.Drawing.Point(10, 8)
            Me.LawBtn1.Name = "LawBtn1"
            Me.LawBtn1.Size = New System.Drawing.Size(96, 29)
            Me.LawBtn1.TabIndex = 4
            Me.LawBtn1.Text = "개정조문추출"
            Me.LawBtn1.UseVisualStyleBackColor = True
            '
            'TxtGongpo
            '
            Me.TxtGongpo.EditValue = "공포한 날"
            Me.TxtGongpo.Enabled = False
            Me.TxtGongpo.Location = New System.Drawing.Point(855, 82)
            Me.TxtGongpo.Name = "TxtGongpo"
            Me.TxtGongpo.Properties.Appearance.Options.UseTextOptions = True
            Me.TxtGongpo.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            Me.TxtGongpo.Properties.AutoHeight = False
            Me.TxtGongpo.Size = New System.Drawing.Size(113, 21)
            Me.TxtGongpo.TabIndex = 40
            '
            'TxtDanser
            '
            Me.TxtDanser.EditValue = "공포한 날"
            Me.TxtDanser.Enabled = False
            Me.TxtDanser.Location = New System.Drawing.Point(855, 45)
            Me.TxtDanser.Name = "TxtDanser"
            Me.TxtDanser.Properties.AutoHeight = False
            Me.TxtDanser.Size = New System.Drawing.Size(113, 23)
            Me.TxtDanser.TabIndex = 41
            '
            'frmEnDateWrite
            '
            Me.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(239, Byte), Integer))
            Me.Appearance.Options.UseBackColor = True
            Me.Appearance.Options.UseFont = True
            Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.ClientSize = New System.Drawing.Size(799, 436)
            Me.Controls.Add(Me.TxtDanser)
            Me.Controls.Add(Me.TxtGongpo)
            Me.Controls.Add(Me.DtAPointDay_Basic)
            Me.Controls.Add(Me.PnLapseDate_Danser)
            Me.Controls.Add(Me.PnLapseDate_Bacsic)
            Me.Controls.Add(Me.DtAPointDay_Danser)
            Me.Controls.Add(Me.PanelControl4)
            Me.Controls.Add(Me.PanelControl3)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
            Me.LookAndFeel.SkinName = "Blue"
            Me.LookAndFeel.UseDefaultLookAndFeel = False
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "frmEnDateWrite"
            Me.ShowIcon = False
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
            Me.Text = "시행일 작성"
            CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.DtAPointDay_Basic.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.DtAPointDay_Basic.Properties, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.TxtLapseDateInput_Basic.Properties, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.CboLapseDateType_Basic.Properties, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.TxtLapseDateInput_Danser.Properties, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.DtAPointDay_Danser.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.DtAPointDay_Danser.Properties, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.CboLapseDateType_Danser.Properties, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.PnDanserControl, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.MeEndateContent.Properties, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.PnLapseDate_Bacsic, System.ComponentModel.ISupportInitialize).EndInit()
            Me.PnLapseDate_Bacsic.ResumeLayout(False)
            CType(Me.PnLapseDate_Danser, System.ComponentModel.ISupportInitialize).EndInit()
            Me.PnLapseDate_Danser.ResumeLayout(False)
            CType(Me.RepositoryItemHyperLinkEdit1, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.RepositoryItemCheckEdit3, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
            Me.PanelControl1.ResumeLayout(False)
            CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).EndInit()
            Me.GroupControl2.ResumeLayout(False)
            CType(Me.GroupControl6, System.ComponentModel.ISupportInitialize).EndInit()
            Me.GroupControl6.ResumeLayout(False)
            CType(Me.GrdDanserList, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.RepositoryItemHyperLinkEdit2, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.PanelControl7, System.ComponentModel.ISupportInitialize).EndInit()
            Me.PanelControl7.ResumeLayout(False)
            CType(Me.RdoDanserEnDate.Properties, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.GroupControl8, System.ComponentModel.ISupportInitialize).EndInit()
            Me.GroupControl8.ResumeLayout(False)
            Me.GroupControl8.PerformLayout()
            CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
            Me.GroupControl1.ResumeLayout(False)
            CType(Me.GroupControl5, System.ComponentModel.ISupportInitialize).EndInit()
            Me.GroupControl5.ResumeLayout(False)
            CType(Me.RdoBasicEnDate.Properties, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.PnEnDateControl, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.GroupControl7, System.ComponentModel.ISupportInitialize).EndInit()
            Me.GroupControl7.ResumeLayout(False)
            Me.GroupControl7.PerformLayout()
            CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.PanelControl4, System.ComponentModel.ISupportInitialize).EndInit()
            Me.PanelControl4.ResumeLayout(False)
            CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).EndInit()
            Me.PanelControl2.ResumeLayout(False)
            CType(Me.GroupControl4, System.ComponentModel.ISupportInitialize).EndInit()
            Me.GroupControl4.ResumeLayout(False)
            CType(Me.GroupControl9, System.ComponentModel.ISupportInitialize).EndInit()
            Me.GroupControl9.ResumeLayout(False)
            CType(Me.GroupControl10, System.ComponentModel.ISupportInitialize).EndInit()
            Me.GroupControl10.ResumeLayout(False)
            Me.GroupControl10.PerformLayout()
            CType(Me.GroupControl11, System.ComponentModel.ISupportInitialize).EndInit()
            Me.GroupControl11.ResumeLayout(False)
            CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.PanelControl3, System.ComponentModel.ISupportInitialize).EndInit()
            Me.PanelControl3.ResumeLayout(False)
            CType(Me.TxtGongpo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.TxtDanser.Properties, System.ComponentModel.ISupportInitialize).EndInit()
            Me.ResumeLayout(False)

        End Sub
        Friend WithEvents RepositoryItemCheckEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
        Friend WithEvents DtAPointDay_Basic As DevExpress.XtraEditors.DateEdit
        Friend WithEvents TxtLapseDateInput_Basic As DevExpress.XtraEditors.TextEdit
    Friend WithEvents TxtLapseDateInput_Danser As DevExpress.XtraEditors.TextEdit
    Friend WithEvents DtAPointDay_Danser As DevExpress.XtraEditors.DateEdit
    Friend WithEvents CboLapseDateType_Danser As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents PnDanserControl As DevExpress.XtraEditors.PanelControl
    Friend WithEvents MeEndateContent As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents PnLapseDate_Bacsic As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PnLapseDate_Danser As DevExpress.XtraEditors.PanelControl
    Friend WithEvents RepositoryItemHyperLinkEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit
    Friend WithEvents RepositoryItemCheckEdit3 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PanelControl7 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PnEnDateControl As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PanelControl4 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PanelControl2 As DevExpress.XtraEditors.PanelControl
    Private WithEvents CboLapseDateType_Basic As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents GrdDanserList As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridColumn1 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn2 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn3 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn4 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemHyperLinkEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit
    Friend WithEvents PanelControl3 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents TxtGongpo As DevExpress.XtraEditors.TextEdit
    Friend WithEvents TxtDanser As DevExpress.XtraEditors.TextEdit
    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GroupControl5 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GroupControl7 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents GroupControl2 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GroupControl6 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GroupControl8 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents GroupControl4 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GroupControl9 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GroupControl10 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents GroupControl11 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents LawBtn4 As FrameWork.Com.LawBtn
    Friend WithEvents LawBtn3 As FrameWork.Com.LawBtn
    Friend WithEvents btn_addList As FrameWork.Com.LawBtn
    Friend WithEvents LawBtn1 As FrameWork.Com.LawBtn
    Friend WithEvents RdoDanserEnDate As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents RdoBasicEnDate As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents btn_delList As FrameWork.Com.LawBtn
End Class
