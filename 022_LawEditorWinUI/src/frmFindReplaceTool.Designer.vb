<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFindReplaceTool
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
        Me.SearchLabel = New System.Windows.Forms.Label()
        Me.chk_watchCase = New System.Windows.Forms.CheckBox()
        Me.chk_wholeWordOnly = New System.Windows.Forms.CheckBox()
        Me.chk_severalWords = New System.Windows.Forms.CheckBox()
        Me.chk_allWordForms = New System.Windows.Forms.CheckBox()
        Me.chk_useWildCards = New System.Windows.Forms.CheckBox()
        Me.chk_autoSpell = New System.Windows.Forms.CheckBox()
        Me.DirectionLabel = New System.Windows.Forms.Label()
        Me.cmb_directionCombo = New System.Windows.Forms.ComboBox()
        Me.btn_replace = New System.Windows.Forms.Button()
        Me.btn_findNext = New System.Windows.Forms.Button()
        Me.btn_replaceAll = New System.Windows.Forms.Button()
        Me.btn_close = New System.Windows.Forms.Button()
        Me.Area1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.FindArea = New System.Windows.Forms.FlowLayoutPanel()
        Me.cbt_findText = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.ReplaceArea = New System.Windows.Forms.FlowLayoutPanel()
        Me.ReplaceLabel = New System.Windows.Forms.Label()
        Me.cbt_replaceText = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.OptionalArea = New System.Windows.Forms.GroupBox()
        Me.Area2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.btn_change = New System.Windows.Forms.Button()
        Me.Area1.SuspendLayout()
        Me.FindArea.SuspendLayout()
        CType(Me.cbt_findText.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ReplaceArea.SuspendLayout()
        CType(Me.cbt_replaceText.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.OptionalArea.SuspendLayout()
        Me.Area2.SuspendLayout()
        Me.SuspendLayout()
        '
        'SearchLabel
        '
        Me.SearchLabel.AutoSize = True
        Me.SearchLabel.Location = New System.Drawing.Point(3, 7)
        Me.SearchLabel.Margin = New System.Windows.Forms.Padding(3, 7, 3, 7)
        Me.SearchLabel.Name = "SearchLabel"
        Me.SearchLabel.Size = New System.Drawing.Size(79, 12)
        Me.SearchLabel.TabIndex = 0
        Me.SearchLabel.Text = "찾을 내용(E):"
        '
        'chk_watchCase
        '
        Me.chk_watchCase.AutoSize = True
        Me.chk_watchCase.Location = New System.Drawing.Point(10, 17)
        Me.chk_watchCase.Name = "chk_watchCase"
        Me.chk_watchCase.Size = New System.Drawing.Size(118, 16)
        Me.chk_watchCase.TabIndex = 5
        Me.chk_watchCase.Text = "대소문자 구별(U)"
        Me.chk_watchCase.UseVisualStyleBackColor = True
        '
        'chk_wholeWordOnly
        '
        Me.chk_wholeWordOnly.AutoSize = True
        Me.chk_wholeWordOnly.Location = New System.Drawing.Point(130, 17)
        Me.chk_wholeWordOnly.Name = "chk_wholeWordOnly"
        Me.chk_wholeWordOnly.Size = New System.Drawing.Size(108, 16)
        Me.chk_wholeWordOnly.TabIndex = 6
        Me.chk_wholeWordOnly.Text = "온전한 낱말(W)"
        Me.chk_wholeWordOnly.UseVisualStyleBackColor = True
        '
        'chk_severalWords
        '
        Me.chk_severalWords.AutoSize = True
        Me.chk_severalWords.Location = New System.Drawing.Point(250, 17)
        Me.chk_severalWords.Name = "chk_severalWords"
        Me.chk_severalWords.Size = New System.Drawing.Size(125, 16)
        Me.chk_severalWords.TabIndex = 7
        Me.chk_severalWords.Text = "여러 단어 찾기(M)"
        Me.chk_severalWords.UseVisualStyleBackColor = True
        '
        'chk_allWordForms
        '
        Me.chk_allWordForms.AutoSize = True
        Me.chk_allWordForms.Location = New System.Drawing.Point(10, 42)
        Me.chk_allWordForms.Name = "chk_allWordForms"
        Me.chk_allWordForms.Size = New System.Drawing.Size(116, 16)
        Me.chk_allWordForms.TabIndex = 8
        Me.chk_allWordForms.Text = "띄어쓰기 무시(J)"
        Me.chk_allWordForms.UseVisualStyleBackColor = True
        '
        'chk_useWildCards
        '
        Me.chk_useWildCards.AutoSize = True
        Me.chk_useWildCards.Location = New System.Drawing.Point(130, 42)
        Me.chk_useWildCards.Name = "chk_useWildCards"
        Me.chk_useWildCards.Size = New System.Drawing.Size(106, 16)
        Me.chk_useWildCards.TabIndex = 9
        Me.chk_useWildCards.Text = "아무개 문자(T)"
        Me.chk_useWildCards.UseVisualStyleBackColor = True
        '
        'chk_autoSpell
        '
        Me.chk_autoSpell.AutoSize = True
        Me.chk_autoSpell.Location = New System.Drawing.Point(250, 42)
        Me.chk_autoSpell.Name = "chk_autoSpell"
        Me.chk_autoSpell.Size = New System.Drawing.Size(122, 16)
        Me.chk_autoSpell.TabIndex = 10
        Me.chk_autoSpell.Text = "조사 자동 교정(S)"
        Me.chk_autoSpell.UseVisualStyleBackColor = True
        '
        'DirectionLabel
        '
        Me.DirectionLabel.AutoSize = True
        Me.DirectionLabel.Location = New System.Drawing.Point(7, 69)
        Me.DirectionLabel.Name = "DirectionLabel"
        Me.DirectionLabel.Size = New System.Drawing.Size(79, 12)
        Me.DirectionLabel.TabIndex = 1
        Me.DirectionLabel.Text = "찾을 방향(D):"
        '
        'cmb_directionCombo
        '
        Me.cmb_directionCombo.AutoCompleteCustomSource.AddRange(New String() {"아래쪽", "위쪽", "문서 전체"})
        Me.cmb_directionCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_directionCombo.FormattingEnabled = True
        Me.cmb_directionCombo.Location = New System.Drawing.Point(93, 66)
        Me.cmb_directionCombo.Name = "cmb_directionCombo"
        Me.cmb_directionCombo.Size = New System.Drawing.Size(112, 20)
        Me.cmb_directionCombo.TabIndex = 11
        '
        'btn_replace
        '
        Me.btn_replace.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_replace.Location = New System.Drawing.Point(3, 3)
        Me.btn_replace.Name = "btn_replace"
        Me.btn_replace.Size = New System.Drawing.Size(98, 34)
        Me.btn_replace.TabIndex = 12
        Me.btn_replace.Text = "바꾸기(R)"
        Me.btn_replace.UseVisualStyleBackColor = True
        '
        'btn_findNext
        '
        Me.btn_findNext.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_findNext.Location = New System.Drawing.Point(3, 43)
        Me.btn_findNext.Name = "btn_findNext"
        Me.btn_findNext.Size = New System.Drawing.Size(98, 34)
        Me.btn_findNext.TabIndex = 13
        Me.btn_findNext.Text = "다음 찾기(F)"
        Me.btn_findNext.UseVisualStyleBackColor = True
        '
        'btn_replaceAll
        '
        Me.btn_replaceAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_replaceAll.Location = New System.Drawing.Point(3, 123)
        Me.btn_replaceAll.Name = "btn_replaceAll"
        Me.btn_replaceAll.Size = New System.Drawing.Size(98, 34)
        Me.btn_replaceAll.TabIndex = 14
        Me.btn_replaceAll.Text = "모두 바꾸기(A)"
        Me.btn_replaceAll.UseVisualStyleBackColor = True
        '
        'btn_close
        '
        Me.btn_close.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_close.Location = New System.Drawing.Point(3, 163)
        Me.btn_close.Name = "btn_close"
        Me.btn_close.Size = New System.Drawing.Size(98, 34)
        Me.btn_close.TabIndex = 15
        Me.btn_close.Text = "닫기"
        Me.btn_close.UseVisualStyleBackColor = True
        '
        'Area1
        '
        Me.Area1.AutoSize = True
        Me.Area1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Area1.Controls.Add(Me.FindArea)
        Me.Area1.Controls.Add(Me.ReplaceArea)
        Me.Area1.Controls.Add(Me.OptionalArea)
        Me.Area1.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.Area1.Location = New System.Drawing.Point(3, 4)
        Me.Area1.Name = "Area1"
        Me.Area1.Size = New System.Drawing.Size(389, 163)
        Me.Area1.TabIndex = 16
        '
        'FindArea
        '
        Me.FindArea.AutoSize = True
        Me.FindArea.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FindArea.Controls.Add(Me.SearchLabel)
        Me.FindArea.Controls.Add(Me.cbt_findText)
        Me.FindArea.Location = New System.Drawing.Point(3, 3)
        Me.FindArea.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.FindArea.Name = "FindArea"
        Me.FindArea.Size = New System.Drawing.Size(383, 27)
        Me.FindArea.TabIndex = 0
        '
        'cbt_findText
        '
        Me.cbt_findText.AllowDrop = True
        Me.cbt_findText.CausesValidation = False
        Me.cbt_findText.EditValue = ""
        Me.cbt_findText.Location = New System.Drawing.Point(88, 3)
        Me.cbt_findText.Name = "cbt_findText"
        Me.cbt_findText.Properties.AutoComplete = False
        Me.cbt_findText.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbt_findText.Size = New System.Drawing.Size(292, 20)
        Me.cbt_findText.TabIndex = 20
        '
        'ReplaceArea
        '
        Me.ReplaceArea.AutoSize = True
        Me.ReplaceArea.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ReplaceArea.Controls.Add(Me.ReplaceLabel)
        Me.ReplaceArea.Controls.Add(Me.cbt_replaceText)
        Me.ReplaceArea.Location = New System.Drawing.Point(3, 30)
        Me.ReplaceArea.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.ReplaceArea.Name = "ReplaceArea"
        Me.ReplaceArea.Size = New System.Drawing.Size(383, 27)
        Me.ReplaceArea.TabIndex = 1
        '
        'ReplaceLabel
        '
        Me.ReplaceLabel.AutoSize = True
        Me.ReplaceLabel.Location = New System.Drawing.Point(3, 7)
        Me.ReplaceLabel.Margin = New System.Windows.Forms.Padding(3, 7, 3, 7)
        Me.ReplaceLabel.Name = "ReplaceLabel"
        Me.ReplaceLabel.Size = New System.Drawing.Size(79, 12)
        Me.ReplaceLabel.TabIndex = 1
        Me.ReplaceLabel.Text = "바꿀 내용(P):"
        '
        'cbt_replaceText
        '
        Me.cbt_replaceText.Location = New System.Drawing.Point(88, 3)
        Me.cbt_replaceText.Name = "cbt_replaceText"
        Me.cbt_replaceText.Properties.AutoComplete = False
        Me.cbt_replaceText.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbt_replaceText.Size = New System.Drawing.Size(292, 20)
        Me.cbt_replaceText.TabIndex = 19
        '
        'OptionalArea
        '
        Me.OptionalArea.Controls.Add(Me.chk_allWordForms)
        Me.OptionalArea.Controls.Add(Me.DirectionLabel)
        Me.OptionalArea.Controls.Add(Me.chk_watchCase)
        Me.OptionalArea.Controls.Add(Me.chk_wholeWordOnly)
        Me.OptionalArea.Controls.Add(Me.chk_severalWords)
        Me.OptionalArea.Controls.Add(Me.chk_useWildCards)
        Me.OptionalArea.Controls.Add(Me.cmb_directionCombo)
        Me.OptionalArea.Controls.Add(Me.chk_autoSpell)
        Me.OptionalArea.Location = New System.Drawing.Point(3, 60)
        Me.OptionalArea.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.OptionalArea.Name = "OptionalArea"
        Me.OptionalArea.Size = New System.Drawing.Size(380, 100)
        Me.OptionalArea.TabIndex = 2
        Me.OptionalArea.TabStop = False
        Me.OptionalArea.Text = "선택 사항"
        '
        'Area2
        '
        Me.Area2.AutoSize = True
        Me.Area2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Area2.Controls.Add(Me.btn_replace)
        Me.Area2.Controls.Add(Me.btn_findNext)
        Me.Area2.Controls.Add(Me.btn_change)
        Me.Area2.Controls.Add(Me.btn_replaceAll)
        Me.Area2.Controls.Add(Me.btn_close)
        Me.Area2.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.Area2.Location = New System.Drawing.Point(395, 4)
        Me.Area2.Margin = New System.Windows.Forms.Padding(3, 3, 8, 3)
        Me.Area2.Name = "Area2"
        Me.Area2.Size = New System.Drawing.Size(104, 200)
        Me.Area2.TabIndex = 17
        '
        'btn_change
        '
        Me.btn_change.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_change.Location = New System.Drawing.Point(3, 83)
        Me.btn_change.Name = "btn_change"
        Me.btn_change.Size = New System.Drawing.Size(98, 34)
        Me.btn_change.TabIndex = 14
        Me.btn_change.Text = "바꾸기(R)"
        Me.btn_change.UseVisualStyleBackColor = True
        Me.btn_change.Visible = False
        '
        'frmFindReplaceTool
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(504, 211)
        Me.Controls.Add(Me.Area2)
        Me.Controls.Add(Me.Area1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmFindReplaceTool"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "찾아 바꾸기"
        Me.Area1.ResumeLayout(False)
        Me.Area1.PerformLayout()
        Me.FindArea.ResumeLayout(False)
        Me.FindArea.PerformLayout()
        CType(Me.cbt_findText.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ReplaceArea.ResumeLayout(False)
        Me.ReplaceArea.PerformLayout()
        CType(Me.cbt_replaceText.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.OptionalArea.ResumeLayout(False)
        Me.OptionalArea.PerformLayout()
        Me.Area2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SearchLabel As System.Windows.Forms.Label
    Friend WithEvents chk_watchCase As System.Windows.Forms.CheckBox
    Friend WithEvents chk_wholeWordOnly As System.Windows.Forms.CheckBox
    Friend WithEvents chk_severalWords As System.Windows.Forms.CheckBox
    Friend WithEvents chk_allWordForms As System.Windows.Forms.CheckBox
    Friend WithEvents chk_useWildCards As System.Windows.Forms.CheckBox
    Friend WithEvents chk_autoSpell As System.Windows.Forms.CheckBox
    Friend WithEvents DirectionLabel As System.Windows.Forms.Label
    Friend WithEvents cmb_directionCombo As System.Windows.Forms.ComboBox
    Friend WithEvents btn_replace As System.Windows.Forms.Button
    Friend WithEvents btn_findNext As System.Windows.Forms.Button
    Friend WithEvents btn_replaceAll As System.Windows.Forms.Button
    Friend WithEvents btn_close As System.Windows.Forms.Button
    Friend WithEvents Area1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents FindArea As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents OptionalArea As System.Windows.Forms.GroupBox
    Friend WithEvents ReplaceArea As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents ReplaceLabel As System.Windows.Forms.Label
    Friend WithEvents Area2 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btn_change As System.Windows.Forms.Button
    Friend WithEvents cbt_replaceText As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbt_findText As DevExpress.XtraEditors.ComboBoxEdit
End Class
