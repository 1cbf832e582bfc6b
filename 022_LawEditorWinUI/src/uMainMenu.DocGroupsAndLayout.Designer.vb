Partial Class uMainMenu
    Inherits DevExpress.XtraEditors.XtraUserControl

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart7()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(uMainMenu))
        '
        'LabelControl1
        '
        Me.LabelControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.LabelControl1.Dock = System.Windows.Forms.DockStyle.Left
        Me.LabelControl1.Location = New System.Drawing.Point(2, 2)
        Me.LabelControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(5, 50)
        Me.LabelControl1.TabIndex = 37
        Me.LabelControl1.Text = "검" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "토" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "검" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "사"
        '
        'FlowLayoutPanel4
        '
        Me.FlowLayoutPanel4.AutoSize = True
        Me.FlowLayoutPanel4.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel4.Location = New System.Drawing.Point(7, 35)
        Me.FlowLayoutPanel4.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel4.Name = "FlowLayoutPanel4"
        Me.FlowLayoutPanel4.Size = New System.Drawing.Size(0, 0)
        Me.FlowLayoutPanel4.TabIndex = 30
        '
        'mnuViewAutoDoc
        '
        Me.mnuViewAutoDoc.Appearance.Options.UseFont = True
        Me.mnuViewAutoDoc.AppearanceCaption.Options.UseFont = True
        Me.mnuViewAutoDoc.AppearanceCaption.Options.UseTextOptions = True
        Me.mnuViewAutoDoc.AppearanceCaption.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.mnuViewAutoDoc.AutoSize = True
        Me.mnuViewAutoDoc.BaseOrder = 20
        Me.mnuViewAutoDoc.CaptionLocation = DevExpress.Utils.Locations.Left
        Me.mnuViewAutoDoc.Controls.Add(Me.LabelControl3)
        Me.mnuViewAutoDoc.Controls.Add(Me.FlowLayoutPanel6)
        Me.mnuViewAutoDoc.Controls.Add(Me.btnPgDocBatch)
        Me.mnuViewAutoDoc.GroupType = MenuGroupControl.MenuGroupType.Law
        Me.mnuViewAutoDoc.IsFix = True
        Me.mnuViewAutoDoc.Location = New System.Drawing.Point(1054, 62)
        Me.mnuViewAutoDoc.LookAndFeel.UseDefaultLookAndFeel = False
        Me.mnuViewAutoDoc.Margin = New System.Windows.Forms.Padding(0)
        Me.mnuViewAutoDoc.Name = "mnuViewAutoDoc"
        Me.mnuViewAutoDoc.ShowCaption = False
        Me.mnuViewAutoDoc.Size = New System.Drawing.Size(81, 54)
        Me.mnuViewAutoDoc.TabIndex = 49
        Me.mnuViewAutoDoc.Text = "일괄업무"
        Me.mnuViewAutoDoc.UseGrd = True
        Me.mnuViewAutoDoc.Visible = False
        '
        'LabelControl3
        '
        Me.LabelControl3.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl3.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl3.Appearance.ForeColor = System.Drawing.Color.Gray
        Me.LabelControl3.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl3.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl3.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl3.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.LabelControl3.Dock = System.Windows.Forms.DockStyle.Left
        Me.LabelControl3.Location = New System.Drawing.Point(2, 2)
        Me.LabelControl3.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(5, 50)
        Me.LabelControl3.TabIndex = 37
        Me.LabelControl3.Text = "검" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "토" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "검" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "사"
        '
        'FlowLayoutPanel6
        '
        Me.FlowLayoutPanel6.AutoSize = True
        Me.FlowLayoutPanel6.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel6.Location = New System.Drawing.Point(7, 35)
        Me.FlowLayoutPanel6.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel6.Name = "FlowLayoutPanel6"
        Me.FlowLayoutPanel6.Size = New System.Drawing.Size(0, 0)
        Me.FlowLayoutPanel6.TabIndex = 30
        '
        'btnPgDocBatch
        '
        Me.btnPgDocBatch.AllowFocus = False
        Me.btnPgDocBatch.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnPgDocBatch.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPgDocBatch.Appearance.Options.UseBackColor = True
        Me.btnPgDocBatch.Appearance.Options.UseFont = True
        Me.btnPgDocBatch.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat
        Me.btnPgDocBatch.Image = CType(resources.GetObject("btnPgDocBatch.Image"), System.Drawing.Image)
        Me.btnPgDocBatch.ImageIndex = 94
        Me.btnPgDocBatch.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter
        Me.btnPgDocBatch.Location = New System.Drawing.Point(7, 4)
        Me.btnPgDocBatch.Margin = New System.Windows.Forms.Padding(0)
        Me.btnPgDocBatch.Name = "btnPgDocBatch"
        Me.btnPgDocBatch.Size = New System.Drawing.Size(70, 46)
        Me.btnPgDocBatch.TabIndex = 38
        Me.btnPgDocBatch.Text = "일괄처리"
        Me.btnPgDocBatch.ToolTip = "관보문 일괄처리"
        '
        'MenuGroupControl2
        '
        Me.MenuGroupControl2.Appearance.Options.UseFont = True
        Me.MenuGroupControl2.AppearanceCaption.Options.UseFont = True
        Me.MenuGroupControl2.AppearanceCaption.Options.UseTextOptions = True
        Me.MenuGroupControl2.AppearanceCaption.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.MenuGroupControl2.AutoSize = True
        Me.MenuGroupControl2.BaseOrder = 20
        Me.MenuGroupControl2.CaptionLocation = DevExpress.Utils.Locations.Left
        Me.MenuGroupControl2.Controls.Add(Me.btnDocCompare)
        Me.MenuGroupControl2.Controls.Add(Me.LabelControl6)
        Me.MenuGroupControl2.Controls.Add(Me.FlowLayoutPanel8)
        Me.MenuGroupControl2.GroupType = MenuGroupControl.MenuGroupType.Law
        Me.MenuGroupControl2.IsFix = False
        Me.MenuGroupControl2.Location = New System.Drawing.Point(1135, 62)
        Me.MenuGroupControl2.LookAndFeel.UseDefaultLookAndFeel = False
        Me.MenuGroupControl2.Margin = New System.Windows.Forms.Padding(0)
        Me.MenuGroupControl2.Name = "MenuGroupControl2"
        Me.MenuGroupControl2.ShowCaption = False
        Me.MenuGroupControl2.Size = New System.Drawing.Size(67, 53)
        Me.MenuGroupControl2.TabIndex = 50
        Me.MenuGroupControl2.Text = "일괄업무"
        Me.MenuGroupControl2.UseGrd = True
        Me.MenuGroupControl2.Visible = False
        '
        'btnDocCompare
        '
        Me.btnDocCompare.AllowFocus = False
        Me.btnDocCompare.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnDocCompare.Appearance.Options.UseBackColor = True
        Me.btnDocCompare.Appearance.Options.UseFont = True
        Me.btnDocCompare.Appearance.Options.UseTextOptions = True
        Me.btnDocCompare.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btnDocCompare.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat
        Me.btnDocCompare.ImageIndex = 87
        Me.btnDocCompare.ImageList = Me.Img24
        Me.btnDocCompare.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter
        Me.btnDocCompare.Location = New System.Drawing.Point(8, -1)
        Me.btnDocCompare.Margin = New System.Windows.Forms.Padding(0)
        Me.btnDocCompare.Name = "btnDocCompare"
        Me.btnDocCompare.Size = New System.Drawing.Size(55, 50)
        Me.btnDocCompare.TabIndex = 39
        Me.btnDocCompare.Text = "문서비교"
        Me.btnDocCompare.Visible = False
        '
        'LabelControl6
        '
        Me.LabelControl6.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl6.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl6.Appearance.ForeColor = System.Drawing.Color.Gray
        Me.LabelControl6.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl6.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl6.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl6.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.LabelControl6.Dock = System.Windows.Forms.DockStyle.Left
        Me.LabelControl6.Location = New System.Drawing.Point(2, 2)
        Me.LabelControl6.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl6.Name = "LabelControl6"
        Me.LabelControl6.Size = New System.Drawing.Size(5, 49)
        Me.LabelControl6.TabIndex = 37
        Me.LabelControl6.Text = "검" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "토" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "검" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "사"
        '
        'FlowLayoutPanel8
        '
        Me.FlowLayoutPanel8.AutoSize = True
        Me.FlowLayoutPanel8.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel8.Location = New System.Drawing.Point(7, 35)
        Me.FlowLayoutPanel8.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel8.Name = "FlowLayoutPanel8"
        Me.FlowLayoutPanel8.Size = New System.Drawing.Size(0, 0)
        Me.FlowLayoutPanel8.TabIndex = 30
        '
        'mnuErrorReport
        '
        Me.mnuErrorReport.Appearance.Options.UseFont = True
        Me.mnuErrorReport.AppearanceCaption.Options.UseFont = True
        Me.mnuErrorReport.AppearanceCaption.Options.UseTextOptions = True
        Me.mnuErrorReport.AppearanceCaption.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.mnuErrorReport.AutoSize = True
        Me.mnuErrorReport.BaseOrder = 16
        Me.mnuErrorReport.CaptionLocation = DevExpress.Utils.Locations.Left
        Me.mnuErrorReport.Controls.Add(Me.btnErrorReport)
        Me.mnuErrorReport.Controls.Add(Me.LabelControl15)
        Me.mnuErrorReport.Controls.Add(Me.FlowLayoutPanel26)
        Me.mnuErrorReport.GroupType = MenuGroupControl.MenuGroupType.ComMon
        Me.mnuErrorReport.IsFix = False
        Me.mnuErrorReport.Location = New System.Drawing.Point(610, 136)
        Me.mnuErrorReport.LookAndFeel.UseDefaultLookAndFeel = False
        Me.mnuErrorReport.Margin = New System.Windows.Forms.Padding(0)
        Me.mnuErrorReport.Name = "mnuErrorReport"
        Me.mnuErrorReport.ShowCaption = False
        Me.mnuErrorReport.Size = New System.Drawing.Size(101, 63)
        Me.mnuErrorReport.TabIndex = 44
        Me.mnuErrorReport.Text = "부칙에 반영"
        Me.mnuErrorReport.UseGrd = True
        Me.mnuErrorReport.Visible = False
        '
        'btnErrorReport
        '
        Me.btnErrorReport.AllowFocus = False
        Me.btnErrorReport.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnErrorReport.Appearance.Options.UseBackColor = True
        Me.btnErrorReport.Appearance.Options.UseFont = True
        Me.btnErrorReport.Appearance.Options.UseTextOptions = True
        Me.btnErrorReport.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btnErrorReport.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat
        Me.btnErrorReport.ImageIndex = 74
        Me.btnErrorReport.ImageList = Me.Img24
        Me.btnErrorReport.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter
        Me.btnErrorReport.Location = New System.Drawing.Point(7, 0)
        Me.btnErrorReport.Margin = New System.Windows.Forms.Padding(0)
        Me.btnErrorReport.Name = "btnErrorReport"
        Me.btnErrorReport.Size = New System.Drawing.Size(90, 59)
        Me.btnErrorReport.TabIndex = 49
        Me.btnErrorReport.Text = "시스템오류신고"
        '
        'LabelControl15
        '
        Me.LabelControl15.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl15.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl15.Appearance.ForeColor = System.Drawing.Color.Gray
        Me.LabelControl15.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl15.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl15.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl15.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.LabelControl15.Dock = System.Windows.Forms.DockStyle.Left
        Me.LabelControl15.Location = New System.Drawing.Point(2, 2)
        Me.LabelControl15.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelControl15.Name = "LabelControl15"
        Me.LabelControl15.Size = New System.Drawing.Size(5, 59)
        Me.LabelControl15.TabIndex = 37
        Me.LabelControl15.Text = "검" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "토" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "검" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "사"
        '
        'FlowLayoutPanel26
        '
        Me.FlowLayoutPanel26.AutoSize = True
        Me.FlowLayoutPanel26.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel26.Location = New System.Drawing.Point(7, 41)
        Me.FlowLayoutPanel26.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel26.Name = "FlowLayoutPanel26"
        Me.FlowLayoutPanel26.Size = New System.Drawing.Size(0, 0)
        Me.FlowLayoutPanel26.TabIndex = 30
        '
        'pmNew
        '
        Me.pmNew.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnPmLawNew), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPmPGNew)})
        Me.pmNew.Manager = Me.BarManager
        Me.pmNew.Name = "pmNew"
        '
        'btnBack
        '
        Me.btnBack.AllowFocus = False
        Me.btnBack.Appearance.Options.UseFont = True
        Me.btnBack.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnBack.Location = New System.Drawing.Point(0, 26)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(16, 313)
        Me.btnBack.TabIndex = 42
        Me.btnBack.Text = "<"
        Me.btnBack.Visible = False
        '
        'btnFront
        '
        Me.btnFront.AllowFocus = False
        Me.btnFront.Appearance.Options.UseFont = True
        Me.btnFront.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnFront.Location = New System.Drawing.Point(1932, 26)
        Me.btnFront.Name = "btnFront"
        Me.btnFront.Size = New System.Drawing.Size(16, 313)
        Me.btnFront.TabIndex = 47
        Me.btnFront.Text = ">"
        Me.btnFront.Visible = False
        '
        'uMainMenu
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.Appearance.Options.UseFont = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnFront)
        Me.Controls.Add(Me.bg_quickMenu)
        Me.Controls.Add(Me.btnBack)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Name = "uMainMenu"
        Me.Size = New System.Drawing.Size(1948, 339)
        CType(Me.Img24, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Img16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mnuOption, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuOption.ResumeLayout(False)
        Me.mnuOption.PerformLayout()
        Me.FlowLayoutPanel30.ResumeLayout(False)
        Me.FlowLayoutPanel31.ResumeLayout(False)
        Me.FlowLayoutPanel31.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        CType(Me.Img32, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pmOptionEtc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarManager, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pmUpdateToMove, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pmLoadAD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pmExec, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mnuRevisionTool, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuRevisionTool.ResumeLayout(False)
        Me.mnuRevisionTool.PerformLayout()
        CType(Me.pmUpdateToDelete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pmForceToExchange, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pmForceToMove, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pmUpadateToAllRev, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pmRevisionNew, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pmRevisionDel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pmSpecialChrNumber, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pmSpecialChrSymbol, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pmSpecialChrEtc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanel18.ResumeLayout(False)
        Me.FlowLayoutPanel18.PerformLayout()
        CType(Me.mnuViewOtherCommand, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuViewOtherCommand.ResumeLayout(False)
        Me.mnuViewOtherCommand.PerformLayout()
        CType(Me.pmOpen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pmSave, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pmMainInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.bg_quickMenu.ResumeLayout(False)
        Me.bg_quickMenu.PerformLayout()
        CType(Me.mnuFile, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuFile.ResumeLayout(False)
        Me.mnuFile.PerformLayout()
        Me.FlowLayoutPanel5.ResumeLayout(False)
        CType(Me.mnuADTool, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuADTool.ResumeLayout(False)
        Me.mnuADTool.PerformLayout()
        Me.FlowLayoutPanel20.ResumeLayout(False)
        CType(Me.mnuRevisionToolEtc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuRevisionToolEtc.ResumeLayout(False)
        Me.mnuRevisionToolEtc.PerformLayout()
        CType(Me.mnuLawCheck, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuLawCheck.ResumeLayout(False)
        Me.mnuLawCheck.PerformLayout()
        Me.FlowLayoutPanel7.ResumeLayout(False)
        CType(Me.mnuLawInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuLawInfo.ResumeLayout(False)
        Me.mnuLawInfo.PerformLayout()
        Me.FlowLayoutPanel29.ResumeLayout(False)
        Me.FlowLayoutPanel29.PerformLayout()
        CType(Me.MenuGroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuGroupControl1.ResumeLayout(False)
        Me.MenuGroupControl1.PerformLayout()
        CType(Me.mnuRevisionProcess, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuRevisionProcess.ResumeLayout(False)
        Me.mnuRevisionProcess.PerformLayout()
        Me.FlowLayoutPanel3.ResumeLayout(False)
        CType(Me.mnuUpdatePGLawFiles, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuUpdatePGLawFiles.ResumeLayout(False)
        Me.mnuUpdatePGLawFiles.PerformLayout()
        CType(Me.mnuWorkBatchJob, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuWorkBatchJob.ResumeLayout(False)
        Me.mnuWorkBatchJob.PerformLayout()
        CType(Me.mnuViewAncDoc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuViewAncDoc.ResumeLayout(False)
        Me.mnuViewAncDoc.PerformLayout()
        CType(Me.mnuViewAutoDoc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuViewAutoDoc.ResumeLayout(False)
        Me.mnuViewAutoDoc.PerformLayout()
        CType(Me.MenuGroupControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuGroupControl2.ResumeLayout(False)
        Me.MenuGroupControl2.PerformLayout()
        CType(Me.mnuErrorReport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuErrorReport.ResumeLayout(False)
        Me.mnuErrorReport.PerformLayout()
        CType(Me.pmNew, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
