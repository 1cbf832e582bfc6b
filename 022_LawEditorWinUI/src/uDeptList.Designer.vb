<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uDeptList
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
Me.plnGwanBoList = New System.Windows.Forms.GroupBox()
Me.txtLawName = New System.Windows.Forms.TextBox()
Me.txtOrgNm = New System.Windows.Forms.TextBox()
Me.txtAncDate = New System.Windows.Forms.TextBox()
Me.txtAncNo = New System.Windows.Forms.TextBox()
Me.Label3 = New System.Windows.Forms.Label()
Me.Label2 = New System.Windows.Forms.Label()
Me.Label1 = New System.Windows.Forms.Label()
Me.lblNo = New System.Windows.Forms.Label()
Me.plnOrgList = New System.Windows.Forms.Panel()
Me.lblCanCel = New System.Windows.Forms.Label()
Me.plnGwanBoList.SuspendLayout
Me.SuspendLayout
'
'plnGwanBoList
'
Me.plnGwanBoList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
Me.plnGwanBoList.Controls.Add(Me.txtLawName)
Me.plnGwanBoList.Controls.Add(Me.txtOrgNm)
Me.plnGwanBoList.Controls.Add(Me.txtAncDate)
Me.plnGwanBoList.Controls.Add(Me.txtAncNo)
Me.plnGwanBoList.Controls.Add(Me.Label3)
Me.plnGwanBoList.Controls.Add(Me.Label2)
Me.plnGwanBoList.Controls.Add(Me.Label1)
Me.plnGwanBoList.Controls.Add(Me.lblNo)
Me.plnGwanBoList.Location = New System.Drawing.Point(5, 2)
Me.plnGwanBoList.Name = "plnGwanBoList"
Me.plnGwanBoList.Size = New System.Drawing.Size(974, 64)
Me.plnGwanBoList.TabIndex = 0
Me.plnGwanBoList.TabStop = false
'
'txtLawName
'
Me.txtLawName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
Me.txtLawName.Enabled = false
Me.txtLawName.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129,Byte))
Me.txtLawName.Location = New System.Drawing.Point(73, 37)
Me.txtLawName.Name = "txtLawName"
Me.txtLawName.Size = New System.Drawing.Size(895, 22)
Me.txtLawName.TabIndex = 7
Me.txtLawName.Text = "전기통신사업법 시행령 일부개정령안"
'
'txtOrgNm
'
Me.txtOrgNm.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
Me.txtOrgNm.Enabled = false
Me.txtOrgNm.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129,Byte))
Me.txtOrgNm.Location = New System.Drawing.Point(392, 12)
Me.txtOrgNm.Name = "txtOrgNm"
Me.txtOrgNm.Size = New System.Drawing.Size(576, 22)
Me.txtOrgNm.TabIndex = 6
Me.txtOrgNm.Text = "과학기술정보통신부"
'
'txtAncDate
'
Me.txtAncDate.Enabled = false
Me.txtAncDate.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129,Byte))
Me.txtAncDate.Location = New System.Drawing.Point(241, 11)
Me.txtAncDate.Name = "txtAncDate"
Me.txtAncDate.Size = New System.Drawing.Size(86, 22)
Me.txtAncDate.TabIndex = 5
Me.txtAncDate.Text = "2023.05.20."
Me.txtAncDate.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
'
'txtAncNo
'
Me.txtAncNo.Enabled = false
Me.txtAncNo.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129,Byte))
Me.txtAncNo.Location = New System.Drawing.Point(73, 12)
Me.txtAncNo.Name = "txtAncNo"
Me.txtAncNo.Size = New System.Drawing.Size(100, 22)
Me.txtAncNo.TabIndex = 4
Me.txtAncNo.Text = "00000000"
Me.txtAncNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
'
'Label3
'
Me.Label3.AutoSize = true
Me.Label3.Location = New System.Drawing.Point(182, 17)
Me.Label3.Name = "Label3"
Me.Label3.Size = New System.Drawing.Size(53, 12)
Me.Label3.TabIndex = 3
Me.Label3.Text = "공포일자"
'
'Label2
'
Me.Label2.AutoSize = true
Me.Label2.Location = New System.Drawing.Point(333, 17)
Me.Label2.Name = "Label2"
Me.Label2.Size = New System.Drawing.Size(53, 12)
Me.Label2.TabIndex = 2
Me.Label2.Text = "소관부처"
'
'Label1
'
Me.Label1.AutoSize = true
Me.Label1.Location = New System.Drawing.Point(17, 43)
Me.Label1.Name = "Label1"
Me.Label1.Size = New System.Drawing.Size(41, 12)
Me.Label1.TabIndex = 1
Me.Label1.Text = "법령명"
'
'lblNo
'
Me.lblNo.AutoSize = true
Me.lblNo.Location = New System.Drawing.Point(17, 17)
Me.lblNo.Name = "lblNo"
Me.lblNo.Size = New System.Drawing.Size(53, 12)
Me.lblNo.TabIndex = 0
Me.lblNo.Text = "공포번호"
'
'plnOrgList
'
Me.plnOrgList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
Me.plnOrgList.AutoScroll = true
Me.plnOrgList.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
Me.plnOrgList.Location = New System.Drawing.Point(5, 87)
Me.plnOrgList.Name = "plnOrgList"
Me.plnOrgList.Size = New System.Drawing.Size(974, 715)
Me.plnOrgList.TabIndex = 1
'
'lblCanCel
'
Me.lblCanCel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
Me.lblCanCel.AutoSize = true
Me.lblCanCel.Location = New System.Drawing.Point(915, 72)
Me.lblCanCel.Name = "lblCanCel"
Me.lblCanCel.Size = New System.Drawing.Size(66, 12)
Me.lblCanCel.TabIndex = 2
Me.lblCanCel.Text = "취소[ESC]"
'
'uDeptList
'
Me.AutoScaleDimensions = New System.Drawing.SizeF(7!, 12!)
Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
Me.Controls.Add(Me.lblCanCel)
Me.Controls.Add(Me.plnOrgList)
Me.Controls.Add(Me.plnGwanBoList)
Me.Name = "uDeptList"
Me.Size = New System.Drawing.Size(984, 805)
Me.plnGwanBoList.ResumeLayout(false)
Me.plnGwanBoList.PerformLayout
Me.ResumeLayout(false)
Me.PerformLayout

End Sub
    Friend WithEvents plnGwanBoList As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblNo As System.Windows.Forms.Label
    Friend WithEvents txtLawName As System.Windows.Forms.TextBox
    Friend WithEvents txtOrgNm As System.Windows.Forms.TextBox
    Friend WithEvents txtAncDate As System.Windows.Forms.TextBox
    Friend WithEvents txtAncNo As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents plnOrgList As System.Windows.Forms.Panel
    Friend WithEvents lblCanCel As System.Windows.Forms.Label
End Class
