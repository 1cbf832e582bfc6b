<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmSearchHelpPop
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

    'Windows FormDesigner를 사용하여 수정할 수 있습니다.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSearchHelpPop))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.LabelControl16 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl15 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl17 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl12 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl9 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl8 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl7 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl13 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl6 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl14 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl10 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.btn_confirm = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.LabelControl18 = New DevExpress.XtraEditors.LabelControl()
        Me.lblFrom = New DevExpress.XtraEditors.LabelControl()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel1.Controls.Add(Me.LabelControl16)
        Me.Panel1.Controls.Add(Me.LabelControl15)
        Me.Panel1.Controls.Add(Me.LabelControl17)
        Me.Panel1.Controls.Add(Me.LabelControl12)
        Me.Panel1.Controls.Add(Me.LabelControl9)
        Me.Panel1.Controls.Add(Me.LabelControl8)
        Me.Panel1.Controls.Add(Me.LabelControl7)
        Me.Panel1.Controls.Add(Me.LabelControl13)
        Me.Panel1.Controls.Add(Me.LabelControl6)
        Me.Panel1.Controls.Add(Me.LabelControl14)
        Me.Panel1.Controls.Add(Me.LabelControl4)
        Me.Panel1.Controls.Add(Me.LabelControl3)
        Me.Panel1.Controls.Add(Me.LabelControl2)
        Me.Panel1.Controls.Add(Me.LabelControl10)
        Me.Panel1.Controls.Add(Me.LabelControl1)
        Me.Panel1.Controls.Add(Me.btn_confirm)
        Me.Panel1.Controls.Add(Me.LabelControl18)
        Me.Panel1.Controls.Add(Me.lblFrom)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(531, 448)
        Me.Panel1.TabIndex = 14
        '
        'LabelControl16
        '
        Me.LabelControl16.Appearance.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.LabelControl16.Location = New System.Drawing.Point(19, 267)
        Me.LabelControl16.Name = "LabelControl16"
        Me.LabelControl16.Size = New System.Drawing.Size(308, 12)
        Me.LabelControl16.TabIndex = 29
        Me.LabelControl16.Text = "◆ 예정법령: 시행예정인 법령의 노출 여부를 결정합니다."
        '
        'LabelControl15
        '
        Me.LabelControl15.Appearance.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.LabelControl15.Location = New System.Drawing.Point(19, 337)
        Me.LabelControl15.Name = "LabelControl15"
        Me.LabelControl15.Size = New System.Drawing.Size(412, 12)
        Me.LabelControl15.TabIndex = 29
        Me.LabelControl15.Text = "◆ 문장단위: 다중 검색어(OR/AND/제외어)로 검색시 검색할 대상의 범위를 "
        '
        'LabelControl17
        '
        Me.LabelControl17.Appearance.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.LabelControl17.Location = New System.Drawing.Point(54, 357)
        Me.LabelControl17.Name = "LabelControl17"
        Me.LabelControl17.Size = New System.Drawing.Size(284, 12)
        Me.LabelControl17.TabIndex = 28
        Me.LabelControl17.Text = "단일문장 내 혹은 조문내용 전체 여부를 결정합니다. "
        '
        'LabelControl12
        '
        Me.LabelControl12.Appearance.Font = New System.Drawing.Font("굴림", 8.0!)
        Me.LabelControl12.Appearance.ForeColor = System.Drawing.Color.Gray
        Me.LabelControl12.Location = New System.Drawing.Point(54, 312)
        Me.LabelControl12.Name = "LabelControl12"
        Me.LabelControl12.Size = New System.Drawing.Size(341, 11)
        Me.LabelControl12.TabIndex = 28
        Me.LabelControl12.Text = "특수문자 대상: , ㆍ 「 」 ~ ' "" _ - ! # % & * ^ / \ ( ) [ ] < > : ; √ ◇"
        '
        'LabelControl9
        '
        Me.LabelControl9.Appearance.Font = New System.Drawing.Font("굴림", 8.0!)
        Me.LabelControl9.Appearance.ForeColor = System.Drawing.Color.Gray
        Me.LabelControl9.Location = New System.Drawing.Point(80, 107)
        Me.LabelControl9.Name = "LabelControl9"
        Me.LabelControl9.Size = New System.Drawing.Size(221, 11)
        Me.LabelControl9.TabIndex = 27
        Me.LabelControl9.Text = "(승진|계약|~등|위기|제공함|적용함)에^있어서"
        '
        'LabelControl8
        '
        Me.LabelControl8.Appearance.Font = New System.Drawing.Font("굴림", 8.0!)
        Me.LabelControl8.Appearance.ForeColor = System.Drawing.Color.Gray
        Me.LabelControl8.Location = New System.Drawing.Point(80, 89)
        Me.LabelControl8.Name = "LabelControl8"
        Me.LabelControl8.Size = New System.Drawing.Size(124, 11)
        Me.LabelControl8.TabIndex = 27
        Me.LabelControl8.Text = "~의 임기는 #년으로 한다"
        '
        'LabelControl7
        '
        Me.LabelControl7.Appearance.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.LabelControl7.Location = New System.Drawing.Point(46, 53)
        Me.LabelControl7.Name = "LabelControl7"
        Me.LabelControl7.Size = New System.Drawing.Size(276, 12)
        Me.LabelControl7.TabIndex = 26
        Me.LabelControl7.Text = "선택: 괄호(()) 내 파이프(|)를 이용할 수 있습니다. "
        '
        'LabelControl13
        '
        Me.LabelControl13.Appearance.Font = New System.Drawing.Font("굴림", 8.0!)
        Me.LabelControl13.Appearance.ForeColor = System.Drawing.Color.Gray
        Me.LabelControl13.Location = New System.Drawing.Point(85, 193)
        Me.LabelControl13.Name = "LabelControl13"
        Me.LabelControl13.Size = New System.Drawing.Size(104, 11)
        Me.LabelControl13.TabIndex = 25
        Me.LabelControl13.Text = "조사내진설계*건축법"
        '
        'LabelControl6
        '
        Me.LabelControl6.Appearance.Font = New System.Drawing.Font("굴림", 8.0!)
        Me.LabelControl6.Appearance.ForeColor = System.Drawing.Color.Gray
        Me.LabelControl6.Location = New System.Drawing.Point(52, 175)
        Me.LabelControl6.Name = "LabelControl6"
        Me.LabelControl6.Size = New System.Drawing.Size(261, 11)
        Me.LabelControl6.TabIndex = 25
        Me.LabelControl6.Text = "예제) 연구 및 예측능력 + 기후변화에 대한 대책 마련"
        '
        'LabelControl14
        '
        Me.LabelControl14.Appearance.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.LabelControl14.Location = New System.Drawing.Point(19, 292)
        Me.LabelControl14.Name = "LabelControl14"
        Me.LabelControl14.Size = New System.Drawing.Size(480, 12)
        Me.LabelControl14.TabIndex = 24
        Me.LabelControl14.Text = "◆ 특수문자 포함: 검색어 및 검색할 내용 중 특수문자를 제외한 후 비교할지 결정합니다. "
        '
        'LabelControl4
        '
        Me.LabelControl4.Appearance.Font = New System.Drawing.Font("굴림", 8.0!)
        Me.LabelControl4.Appearance.ForeColor = System.Drawing.Color.Gray
        Me.LabelControl4.Location = New System.Drawing.Point(47, 70)
        Me.LabelControl4.Name = "LabelControl4"
        Me.LabelControl4.Size = New System.Drawing.Size(231, 11)
        Me.LabelControl4.TabIndex = 23
        Me.LabelControl4.Text = "예제) 자동차관리법 제#조제#항, ~부터^~까지^"
        '
        'LabelControl3
        '
        Me.LabelControl3.Appearance.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.LabelControl3.Location = New System.Drawing.Point(19, 35)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(279, 12)
        Me.LabelControl3.TabIndex = 22
        Me.LabelControl3.Text = "◆ 문자열: 물결(~), 숫자: 샵(#), 띄어쓰기: 삿갓(^),"
        '
        'LabelControl2
        '
        Me.LabelControl2.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.LabelControl2.Appearance.ForeColor = System.Drawing.Color.Maroon
        Me.LabelControl2.Location = New System.Drawing.Point(162, 12)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(220, 12)
        Me.LabelControl2.TabIndex = 21
        Me.LabelControl2.Text = "【 패턴을 이용하여 검색하는 방법 】"
        '
        'LabelControl10
        '
        Me.LabelControl10.Appearance.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.LabelControl10.Location = New System.Drawing.Point(35, 210)
        Me.LabelControl10.Name = "LabelControl10"
        Me.LabelControl10.Size = New System.Drawing.Size(313, 12)
        Me.LabelControl10.TabIndex = 20
        Me.LabelControl10.Text = "※ 법령명, 제목, 제외어도 OR 검색을 이용할 수 있습니다."
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.LabelControl1.Location = New System.Drawing.Point(19, 159)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(250, 12)
        Me.LabelControl1.TabIndex = 20
        Me.LabelControl1.Text = "◆ OR 검색: 더하기(+),  AND 검색: 곱하기(*),"
        '
        'btn_confirm
        '
        Me.btn_confirm.BackgroundImage = CType(resources.GetObject("btn_confirm.BackgroundImage"), System.Drawing.Image)
        Me.btn_confirm.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_confirm.FlatAppearance.BorderSize = 0
        Me.btn_confirm.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_confirm.Location = New System.Drawing.Point(233, 409)
        Me.btn_confirm.Name = "btn_confirm"
        Me.btn_confirm.Size = New System.Drawing.Size(65, 24)
        Me.btn_confirm.TabIndex = 19
        Me.btn_confirm.Text = "확인"
        Me.btn_confirm.UseVisualStyleBackColor = True
        '
        'LabelControl18
        '
        Me.LabelControl18.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.LabelControl18.Appearance.ForeColor = System.Drawing.Color.Maroon
        Me.LabelControl18.Location = New System.Drawing.Point(222, 239)
        Me.LabelControl18.Name = "LabelControl18"
        Me.LabelControl18.Size = New System.Drawing.Size(93, 12)
        Me.LabelControl18.TabIndex = 14
        Me.LabelControl18.Text = "【 검색 옵션 】"
        '
        'lblFrom
        '
        Me.lblFrom.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.lblFrom.Appearance.ForeColor = System.Drawing.Color.Maroon
        Me.lblFrom.Location = New System.Drawing.Point(129, 136)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(298, 12)
        Me.lblFrom.TabIndex = 14
        Me.lblFrom.Text = "【 2개 이상의 단어/어절/문장을 검색하는 방법 】"
        '
        'Appearance
        '
        Me.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.Appearance.Options.UseBackColor = True
        Me.Appearance.Options.UseFont = True
        '
        'frmSearchHelpPop
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(529, 445)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.LookAndFeel.SkinName = "Blue"
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSearchHelpPop"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "조문검색 상세검색 방법"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btn_confirm As FrameWork.Com.LawBtn
    Friend WithEvents lblFrom As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl6 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl9 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl8 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl7 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl13 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl10 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl14 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl12 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl16 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl15 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl17 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl18 As DevExpress.XtraEditors.LabelControl
End Class
