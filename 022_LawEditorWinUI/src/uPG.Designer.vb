<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uPG
    Inherits System.Windows.Forms.UserControl

    'UserControl은 구성 요소 목록을 정리하는 Dispose를 재정의합니다.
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
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblNo = New System.Windows.Forms.Label
        Me.chkAncNo = New System.Windows.Forms.CheckBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.dtpAncYd = New System.Windows.Forms.DateTimePicker
        Me.lblOrgNm = New System.Windows.Forms.Label
        Me.lblPlanNm = New System.Windows.Forms.Label
        Me.lblAncNo = New System.Windows.Forms.Label
        Me.plnTitle = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.plnTitle.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel1.Controls.Add(Me.lblNo)
        Me.Panel1.Controls.Add(Me.chkAncNo)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.dtpAncYd)
        Me.Panel1.Controls.Add(Me.lblOrgNm)
        Me.Panel1.Controls.Add(Me.lblPlanNm)
        Me.Panel1.Controls.Add(Me.lblAncNo)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 31)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1226, 31)
        Me.Panel1.TabIndex = 0
        '
        'lblNo
        '
        Me.lblNo.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.lblNo.Location = New System.Drawing.Point(30, 5)
        Me.lblNo.Name = "lblNo"
        Me.lblNo.Size = New System.Drawing.Size(28, 23)
        Me.lblNo.TabIndex = 9
        Me.lblNo.Text = "100"
        Me.lblNo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkAncNo
        '
        Me.chkAncNo.AutoSize = True
        Me.chkAncNo.Location = New System.Drawing.Point(6, 10)
        Me.chkAncNo.Name = "chkAncNo"
        Me.chkAncNo.Size = New System.Drawing.Size(15, 14)
        Me.chkAncNo.TabIndex = 8
        Me.chkAncNo.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(1191, 2)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(25, 28)
        Me.Button1.TabIndex = 7
        Me.Button1.Text = "x"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'dtpAncYd
        '
        Me.dtpAncYd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dtpAncYd.CalendarFont = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.dtpAncYd.CalendarMonthBackground = System.Drawing.Color.White
        Me.dtpAncYd.Font = New System.Drawing.Font("굴림", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.dtpAncYd.Location = New System.Drawing.Point(978, 3)
        Me.dtpAncYd.Name = "dtpAncYd"
        Me.dtpAncYd.Size = New System.Drawing.Size(210, 25)
        Me.dtpAncYd.TabIndex = 6
        '
        'lblOrgNm
        '
        Me.lblOrgNm.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblOrgNm.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.lblOrgNm.Location = New System.Drawing.Point(757, 5)
        Me.lblOrgNm.Name = "lblOrgNm"
        Me.lblOrgNm.Size = New System.Drawing.Size(205, 23)
        Me.lblOrgNm.TabIndex = 4
        Me.lblOrgNm.Text = "보건복지부"
        Me.lblOrgNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPlanNm
        '
        Me.lblPlanNm.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPlanNm.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.lblPlanNm.Location = New System.Drawing.Point(164, 5)
        Me.lblPlanNm.Name = "lblPlanNm"
        Me.lblPlanNm.Size = New System.Drawing.Size(577, 23)
        Me.lblPlanNm.TabIndex = 1
        Me.lblPlanNm.Text = "저출산_고령사회기본법 시행령 일부개정령안"
        Me.lblPlanNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAncNo
        '
        Me.lblAncNo.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.lblAncNo.Location = New System.Drawing.Point(71, 5)
        Me.lblAncNo.Name = "lblAncNo"
        Me.lblAncNo.Size = New System.Drawing.Size(77, 23)
        Me.lblAncNo.TabIndex = 0
        Me.lblAncNo.Text = "제969505호"
        Me.lblAncNo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'plnTitle
        '
        Me.plnTitle.BackColor = System.Drawing.Color.Gainsboro
        Me.plnTitle.Controls.Add(Me.Panel2)
        Me.plnTitle.Controls.Add(Me.Label5)
        Me.plnTitle.Controls.Add(Me.Label7)
        Me.plnTitle.Controls.Add(Me.Label9)
        Me.plnTitle.Controls.Add(Me.Label10)
        Me.plnTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.plnTitle.Location = New System.Drawing.Point(0, 0)
        Me.plnTitle.Name = "plnTitle"
        Me.plnTitle.Size = New System.Drawing.Size(1226, 31)
        Me.plnTitle.TabIndex = 1
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Controls.Add(Me.Label8)
        Me.Panel2.Controls.Add(Me.Label11)
        Me.Panel2.Controls.Add(Me.Label12)
        Me.Panel2.Controls.Add(Me.Label13)
        Me.Panel2.Controls.Add(Me.Label14)
        Me.Panel2.Controls.Add(Me.Label15)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(3, 3, 5, 5)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1226, 31)
        Me.Panel2.TabIndex = 11
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.Label6.Location = New System.Drawing.Point(27, 2)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(29, 25)
        Me.Label6.TabIndex = 16
        Me.Label6.Text = "NO"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label8.AutoEllipsis = True
        Me.Label8.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.Label8.Location = New System.Drawing.Point(3, 2)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(33, 25)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "선택"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label11.AutoEllipsis = True
        Me.Label11.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.Label11.Location = New System.Drawing.Point(1188, 2)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(33, 25)
        Me.Label11.TabIndex = 14
        Me.Label11.Text = "삭제"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label12.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.Label12.Location = New System.Drawing.Point(975, 2)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(197, 25)
        Me.Label12.TabIndex = 13
        Me.Label12.Text = "공포일자"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label13.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.Label13.Location = New System.Drawing.Point(757, 2)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(192, 25)
        Me.Label13.TabIndex = 11
        Me.Label13.Text = "소관부처"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label14.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.Label14.Location = New System.Drawing.Point(164, 2)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(587, 25)
        Me.Label14.TabIndex = 8
        Me.Label14.Text = "법령명"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.Label15.Location = New System.Drawing.Point(71, 2)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(78, 25)
        Me.Label15.TabIndex = 7
        Me.Label15.Text = "공포번호"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("굴림", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.Label5.Location = New System.Drawing.Point(58, 1)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(10, 29)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "|"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.Font = New System.Drawing.Font("굴림", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.Label7.Location = New System.Drawing.Point(965, 1)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(10, 29)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "|"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label9.Font = New System.Drawing.Font("굴림", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.Label9.Location = New System.Drawing.Point(744, 1)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(10, 29)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "|"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("굴림", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.Label10.Location = New System.Drawing.Point(151, 1)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(10, 29)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "|"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'uPG
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.plnTitle)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "uPG"
        Me.Size = New System.Drawing.Size(1226, 62)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.plnTitle.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblPlanNm As System.Windows.Forms.Label
    Friend WithEvents lblAncNo As System.Windows.Forms.Label
    Friend WithEvents lblOrgNm As System.Windows.Forms.Label
    Friend WithEvents dtpAncYd As System.Windows.Forms.DateTimePicker
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents chkAncNo As System.Windows.Forms.CheckBox
    Friend WithEvents lblNo As System.Windows.Forms.Label
    Friend WithEvents plnTitle As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label

End Class
