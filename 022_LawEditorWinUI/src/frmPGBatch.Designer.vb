<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPGBatch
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPGBatch))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblAncDt = New System.Windows.Forms.Label()
        Me.lblPlanCount = New System.Windows.Forms.Label()
        Me.btn_settings = New DevExpress.XtraEditors.SimpleButton()
        Me.btn_viewUserSet = New DevExpress.XtraEditors.SimpleButton()
        Me.Img24 = New DevExpress.Utils.ImageCollection(Me.components)
        Me.SimpleButton1 = New DevExpress.XtraEditors.SimpleButton()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.plnBody = New System.Windows.Forms.Panel()
        Me.Panel1.SuspendLayout()
        CType(Me.Img24, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.AccessibleRole = System.Windows.Forms.AccessibleRole.Grip
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.lblAncDt)
        Me.Panel1.Controls.Add(Me.lblPlanCount)
        Me.Panel1.Controls.Add(Me.btn_settings)
        Me.Panel1.Controls.Add(Me.btn_viewUserSet)
        Me.Panel1.Controls.Add(Me.SimpleButton1)
        Me.Panel1.Controls.Add(Me.DateTimePicker1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(3, 3, 5, 5)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1077, 32)
        Me.Panel1.TabIndex = 0
        '
        'lblAncDt
        '
        Me.lblAncDt.AutoEllipsis = True
        Me.lblAncDt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAncDt.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblAncDt.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.lblAncDt.Location = New System.Drawing.Point(273, 3)
        Me.lblAncDt.Name = "lblAncDt"
        Me.lblAncDt.Size = New System.Drawing.Size(48, 25)
        Me.lblAncDt.TabIndex = 91
        Me.lblAncDt.Text = "공포일"
        Me.lblAncDt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPlanCount
        '
        Me.lblPlanCount.AutoEllipsis = True
        Me.lblPlanCount.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.lblPlanCount.Location = New System.Drawing.Point(139, 3)
        Me.lblPlanCount.Name = "lblPlanCount"
        Me.lblPlanCount.Size = New System.Drawing.Size(97, 25)
        Me.lblPlanCount.TabIndex = 90
        Me.lblPlanCount.Text = "법령안 0 건"
        Me.lblPlanCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btn_settings
        '
        Me.btn_settings.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_settings.Appearance.Options.UseFont = True
        Me.btn_settings.Image = CType(resources.GetObject("btn_settings.Image"), System.Drawing.Image)
        Me.btn_settings.Location = New System.Drawing.Point(462, 3)
        Me.btn_settings.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_settings.Name = "btn_settings"
        Me.btn_settings.Size = New System.Drawing.Size(125, 25)
        Me.btn_settings.TabIndex = 88
        Me.btn_settings.Text = "공포일전체적용"
        '
        'btn_viewUserSet
        '
        Me.btn_viewUserSet.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_viewUserSet.Appearance.Options.UseFont = True
        Me.btn_viewUserSet.AutoWidthInLayoutControl = True
        Me.btn_viewUserSet.Image = My.Resources.Resources.hwp_on_24
        Me.btn_viewUserSet.ImageIndex = 50
        Me.btn_viewUserSet.ImageList = Me.Img24
        Me.btn_viewUserSet.Location = New System.Drawing.Point(3, 3)
        Me.btn_viewUserSet.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_viewUserSet.Name = "btn_viewUserSet"
        Me.btn_viewUserSet.Size = New System.Drawing.Size(125, 25)
        Me.btn_viewUserSet.TabIndex = 10
        Me.btn_viewUserSet.Text = "법령안 추가"
        '
        'Img24
        '
        Me.Img24.ImageSize = New System.Drawing.Size(24, 24)
        Me.Img24.ImageStream = CType(resources.GetObject("Img24.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.Img24.Images.SetKeyName(0, "24_icon_01.png")
        Me.Img24.Images.SetKeyName(1, "24_icon_02.png")
        Me.Img24.Images.SetKeyName(2, "24_icon_03.png")
        Me.Img24.Images.SetKeyName(3, "24_icon_04.png")
        Me.Img24.Images.SetKeyName(4, "24_icon_05.png")
        Me.Img24.Images.SetKeyName(5, "24_icon_06.png")
        Me.Img24.Images.SetKeyName(6, "24_icon_07.png")
        Me.Img24.Images.SetKeyName(7, "24_icon_08.png")
        Me.Img24.Images.SetKeyName(8, "24_icon_09.png")
        Me.Img24.Images.SetKeyName(9, "24_icon_10.png")
        Me.Img24.Images.SetKeyName(10, "top_icon01.png")
        Me.Img24.Images.SetKeyName(11, "top_icon02.png")
        Me.Img24.Images.SetKeyName(12, "top_icon03.png")
        Me.Img24.Images.SetKeyName(13, "top_icon04.png")
        Me.Img24.Images.SetKeyName(14, "24_icon_11.png")
        Me.Img24.Images.SetKeyName(15, "24_icon_12.png")
        Me.Img24.Images.SetKeyName(16, "가로편집.png")
        Me.Img24.Images.SetKeyName(17, "32_icon_01.png")
        Me.Img24.Images.SetKeyName(18, "32_icon_02.png")
        Me.Img24.Images.SetKeyName(19, "32_icon_03.png")
        Me.Img24.Images.SetKeyName(20, "32_icon_04.png")
        Me.Img24.Images.SetKeyName(21, "32_icon_05.png")
        Me.Img24.Images.SetKeyName(22, "32_icon_06.png")
        Me.Img24.Images.SetKeyName(23, "32_icon_07.png")
        Me.Img24.Images.SetKeyName(24, "실행.png")
        Me.Img24.Images.SetKeyName(25, "법령안 작성.png")
        Me.Img24.Images.SetKeyName(26, "login.png")
        Me.Img24.Images.SetKeyName(27, "logout.png")
        Me.Img24.Images.SetKeyName(28, "btnAll.png")
        Me.Img24.Images.SetKeyName(29, "style02_allPlay.png")
        Me.Img24.Images.SetKeyName(30, "style02_play.png")
        Me.Img24.Images.SetKeyName(31, "style01_allPlay.png")
        Me.Img24.Images.SetKeyName(32, "style01_play.png")
        Me.Img24.Images.SetKeyName(33, "style04_allPlay.png")
        Me.Img24.Images.SetKeyName(34, "style04_play.png")
        Me.Img24.Images.SetKeyName(35, "bigIcon_01.png")
        Me.Img24.Images.SetKeyName(36, "bigIcon_02.png")
        Me.Img24.Images.SetKeyName(37, "bigIcon_03.png")
        Me.Img24.Images.SetKeyName(38, "bigIcon_04.png")
        Me.Img24.Images.SetKeyName(39, "bigIcon_05.png")
        Me.Img24.Images.SetKeyName(40, "bigIcon_32_32_03.png")
        Me.Img24.Images.SetKeyName(41, "bigIcon_32_32_02.png")
        Me.Img24.Images.SetKeyName(42, "24_24_01.png")
        Me.Img24.Images.SetKeyName(43, "24_24_02.png")
        Me.Img24.Images.SetKeyName(44, "24_24_03.png")
        Me.Img24.Images.SetKeyName(45, "24_24_04.png")
        Me.Img24.Images.SetKeyName(46, "24_24_05.png")
        Me.Img24.Images.SetKeyName(47, "24_24_06.png")
        Me.Img24.Images.SetKeyName(48, "24_24_07.png")
        Me.Img24.Images.SetKeyName(49, "24_24_08.png")
        Me.Img24.Images.SetKeyName(50, "16_icon_01.png")
        Me.Img24.Images.SetKeyName(51, "20170407_i_01(1).png")
        Me.Img24.Images.SetKeyName(52, "크기변환_20170412_i_01 - 복사본.png")
        Me.Img24.Images.SetKeyName(53, "가져오기.png")
        Me.Img24.Images.SetKeyName(54, "공포법령작성_s3.png")
        Me.Img24.Images.SetKeyName(55, "공포정보관리.png")
        Me.Img24.Images.SetKeyName(56, "법령안반영_s2.png")
        Me.Img24.Images.SetKeyName(57, "법령안분석_s2.png")
        Me.Img24.Images.SetKeyName(58, "법령연혁.png")
        Me.Img24.Images.SetKeyName(59, "분석.png")
        Me.Img24.Images.SetKeyName(60, "분석목록.png")
        Me.Img24.Images.SetKeyName(61, "알법검토.png")
        Me.Img24.Images.SetKeyName(62, "업데이트.png")
        Me.Img24.Images.SetKeyName(63, "연결정보추출.png")
        Me.Img24.Images.SetKeyName(64, "일괄실행.png")
        Me.Img24.Images.SetKeyName(65, "조문검토.png")
        Me.Img24.Images.SetKeyName(66, "조문이력.png")
        Me.Img24.Images.SetKeyName(67, "공포_save.png")
        Me.Img24.Images.SetKeyName(68, "공포_style.png")
        Me.Img24.Images.SetKeyName(69, "16_icon_01_1.png")
        Me.Img24.Images.SetKeyName(70, "16_icon_01_2.png")
        Me.Img24.Images.SetKeyName(71, "부칙에반영.png")
        Me.Img24.Images.SetKeyName(72, "자구재설정.png")
        Me.Img24.Images.SetKeyName(73, "주요내용검색.png")
        Me.Img24.Images.SetKeyName(74, "시스템오류신고.png")
        Me.Img24.Images.SetKeyName(75, "종전부칙개정_mo.png")
        Me.Img24.Images.SetKeyName(76, "자구재설정.png")
        Me.Img24.Images.SetKeyName(77, "검토1.png")
        Me.Img24.Images.SetKeyName(78, "검토2.png")
        Me.Img24.Images.SetKeyName(79, "결과저장.png")
        Me.Img24.Images.SetKeyName(80, "검색1.png")
        Me.Img24.Images.SetKeyName(81, "검색2.png")
        Me.Img24.Images.SetKeyName(82, "검색3.png")
        Me.Img24.Images.SetKeyName(83, "검색4.png")
        Me.Img24.Images.SetKeyName(84, "용어검토.png")
        Me.Img24.Images.SetKeyName(85, "조문검토.png")
        Me.Img24.Images.SetKeyName(86, "검색5.png")
        Me.Img24.Images.SetKeyName(87, "문서비교.png")
        Me.Img24.Images.SetKeyName(88, "타법종료.png")
        Me.Img24.Images.SetKeyName(89, "국무총리_blue.png")
        Me.Img24.Images.SetKeyName(90, "국회_blue.png")
        Me.Img24.Images.SetKeyName(91, "정부_blue.png")
        Me.Img24.Images.SetKeyName(92, "관보아이콘.png")
        Me.Img24.Images.SetKeyName(93, "귀 아이콘.png")
        Me.Img24.Images.SetKeyName(94, "3224.png")
        '
        'SimpleButton1
        '
        Me.SimpleButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SimpleButton1.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SimpleButton1.Appearance.Options.UseFont = True
        Me.SimpleButton1.ImageIndex = 34
        Me.SimpleButton1.ImageList = Me.Img24
        Me.SimpleButton1.Location = New System.Drawing.Point(946, 3)
        Me.SimpleButton1.Margin = New System.Windows.Forms.Padding(0)
        Me.SimpleButton1.Name = "SimpleButton1"
        Me.SimpleButton1.Size = New System.Drawing.Size(125, 25)
        Me.SimpleButton1.TabIndex = 9
        Me.SimpleButton1.Text = "일괄처리"
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Font = New System.Drawing.Font("굴림", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.DateTimePicker1.Location = New System.Drawing.Point(323, 3)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(136, 25)
        Me.DateTimePicker1.TabIndex = 0
        '
        'plnBody
        '
        Me.plnBody.AutoScroll = True
        Me.plnBody.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.plnBody.Dock = System.Windows.Forms.DockStyle.Fill
        Me.plnBody.Location = New System.Drawing.Point(0, 32)
        Me.plnBody.Margin = New System.Windows.Forms.Padding(3, 3, 5, 5)
        Me.plnBody.Name = "plnBody"
        Me.plnBody.Size = New System.Drawing.Size(1077, 418)
        Me.plnBody.TabIndex = 2
        '
        'frmPGBatch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(1077, 450)
        Me.Controls.Add(Me.plnBody)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmPGBatch"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "관보게재문 일괄처리"
        Me.Panel1.ResumeLayout(False)
        CType(Me.Img24, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents plnBody As System.Windows.Forms.Panel
    Friend WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btn_viewUserSet As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btn_settings As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblPlanCount As System.Windows.Forms.Label
    Private WithEvents Img24 As DevExpress.Utils.ImageCollection
    Friend WithEvents lblAncDt As System.Windows.Forms.Label
End Class
