<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWebLinkInfoPop
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWebLinkInfoPop))
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.btn_parseBody = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.grd_LinkList = New DevExpress.XtraGrid.GridControl()
        Me.gv_LinkList = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Val1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.Val2 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.Val3 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.Val4 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.Val5 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.Val6 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.gridRowViewLink = New DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit()
        Me.Val7 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.gridRowDeleteLink = New DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit()
        Me.Val8 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.Val9 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.Val10 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.Val11 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.chk_viewOnlyManual = New DevExpress.XtraEditors.CheckEdit()
        Me.btn_close = New LawEditor.FrameWork.Com.LawBtn(Me.components)
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem3 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.grd_LinkList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gv_LinkList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridRowViewLink, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridRowDeleteLink, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chk_viewOnlyManual.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.btn_parseBody)
        Me.LayoutControl1.Controls.Add(Me.grd_LinkList)
        Me.LayoutControl1.Controls.Add(Me.chk_viewOnlyManual)
        Me.LayoutControl1.Controls.Add(Me.btn_close)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(616, 505)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'btn_parseBody
        '
        Me.btn_parseBody.BackgroundImage = CType(resources.GetObject("btn_parseBody.BackgroundImage"), System.Drawing.Image)
        Me.btn_parseBody.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_parseBody.FlatAppearance.BorderSize = 0
        Me.btn_parseBody.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_parseBody.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.btn_parseBody.Location = New System.Drawing.Point(514, 2)
        Me.btn_parseBody.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_parseBody.Name = "btn_parseBody"
        Me.btn_parseBody.Size = New System.Drawing.Size(100, 30)
        Me.btn_parseBody.TabIndex = 55
        Me.btn_parseBody.Text = "본문 분석"
        Me.btn_parseBody.UseVisualStyleBackColor = True
        '
        'grd_LinkList
        '
        Me.grd_LinkList.Location = New System.Drawing.Point(2, 36)
        Me.grd_LinkList.MainView = Me.gv_LinkList
        Me.grd_LinkList.Name = "grd_LinkList"
        Me.grd_LinkList.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.gridRowViewLink, Me.gridRowDeleteLink})
        Me.grd_LinkList.Size = New System.Drawing.Size(612, 433)
        Me.grd_LinkList.TabIndex = 52
        Me.grd_LinkList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gv_LinkList})
        '
        'gv_LinkList
        '
        Me.gv_LinkList.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.Val1, Me.Val2, Me.Val3, Me.Val4, Me.Val5, Me.Val6, Me.Val7, Me.Val8, Me.Val9, Me.Val10, Me.Val11})
        Me.gv_LinkList.GridControl = Me.grd_LinkList
        Me.gv_LinkList.Name = "gv_LinkList"
        '
        'Val1
        '
        Me.Val1.AppearanceCell.Options.UseTextOptions = True
        Me.Val1.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.Val1.AppearanceHeader.Options.UseTextOptions = True
        Me.Val1.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.Val1.Caption = "번호"
        Me.Val1.FieldName = "Val1"
        Me.Val1.Name = "Val1"
        Me.Val1.OptionsColumn.AllowEdit = False
        Me.Val1.Visible = True
        Me.Val1.VisibleIndex = 0
        Me.Val1.Width = 38
        '
        'Val2
        '
        Me.Val2.AppearanceHeader.Options.UseTextOptions = True
        Me.Val2.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.Val2.Caption = "대상구문"
        Me.Val2.FieldName = "Val2"
        Me.Val2.Name = "Val2"
        Me.Val2.OptionsColumn.AllowEdit = False
        Me.Val2.Visible = True
        Me.Val2.VisibleIndex = 2
        Me.Val2.Width = 119
        '
        'Val3
        '
        Me.Val3.AppearanceHeader.Options.UseTextOptions = True
        Me.Val3.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.Val3.Caption = "대상조문"
        Me.Val3.FieldName = "Val3"
        Me.Val3.Name = "Val3"
        Me.Val3.OptionsColumn.AllowEdit = False
        Me.Val3.Visible = True
        Me.Val3.VisibleIndex = 1
        Me.Val3.Width = 119
        '
        'Val4
        '
        Me.Val4.AppearanceHeader.Options.UseTextOptions = True
        Me.Val4.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.Val4.Caption = "연결법령명"
        Me.Val4.FieldName = "Val4"
        Me.Val4.Name = "Val4"
        Me.Val4.OptionsColumn.AllowEdit = False
        Me.Val4.Visible = True
        Me.Val4.VisibleIndex = 3
        Me.Val4.Width = 119
        '
        'Val5
        '
        Me.Val5.AppearanceHeader.Options.UseTextOptions = True
        Me.Val5.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.Val5.Caption = "연결조문"
        Me.Val5.FieldName = "Val5"
        Me.Val5.Name = "Val5"
        Me.Val5.OptionsColumn.AllowEdit = False
        Me.Val5.Visible = True
        Me.Val5.VisibleIndex = 4
        Me.Val5.Width = 119
        '
        'Val6
        '
        Me.Val6.AppearanceCell.Options.UseTextOptions = True
        Me.Val6.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.Val6.AppearanceHeader.Options.UseTextOptions = True
        Me.Val6.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.Val6.Caption = "내용보기"
        Me.Val6.ColumnEdit = Me.gridRowViewLink
        Me.Val6.FieldName = "Val6"
        Me.Val6.Name = "Val6"
        Me.Val6.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.Val6.OptionsColumn.FixedWidth = True
        Me.Val6.OptionsColumn.ReadOnly = True
        Me.Val6.OptionsFilter.AllowFilter = False
        Me.Val6.Visible = True
        Me.Val6.VisibleIndex = 5
        Me.Val6.Width = 57
        '
        'gridRowViewLink
        '
        Me.gridRowViewLink.AutoHeight = False
        Me.gridRowViewLink.Name = "gridRowViewLink"
        '
        'Val7
        '
        Me.Val7.AppearanceCell.Options.UseTextOptions = True
        Me.Val7.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.Val7.AppearanceHeader.Options.UseTextOptions = True
        Me.Val7.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.Val7.Caption = "삭제"
        Me.Val7.ColumnEdit = Me.gridRowDeleteLink
        Me.Val7.FieldName = "Val7"
        Me.Val7.Name = "Val7"
        Me.Val7.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.Val7.OptionsColumn.FixedWidth = True
        Me.Val7.OptionsColumn.ReadOnly = True
        Me.Val7.OptionsFilter.AllowFilter = False
        Me.Val7.Visible = True
        Me.Val7.VisibleIndex = 6
        Me.Val7.Width = 40
        '
        'gridRowDeleteLink
        '
        Me.gridRowDeleteLink.AutoHeight = False
        Me.gridRowDeleteLink.Name = "gridRowDeleteLink"
        '
        'Val8
        '
        Me.Val8.AppearanceHeader.Options.UseTextOptions = True
        Me.Val8.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.Val8.Caption = "생성형식"
        Me.Val8.FieldName = "Val8"
        Me.Val8.Name = "Val8"
        '
        'Val9
        '
        Me.Val9.AppearanceHeader.Options.UseTextOptions = True
        Me.Val9.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.Val9.Caption = "시행일"
        Me.Val9.FieldName = "Val9"
        Me.Val9.Name = "Val9"
        '
        'Val10
        '
        Me.Val10.Caption = "링크구분"
        Me.Val10.FieldName = "Val10"
        Me.Val10.Name = "Val10"
        '
        'Val11
        '
        Me.Val11.Caption = "링크법령문자열"
        Me.Val11.FieldName = "Val11"
        Me.Val11.Name = "Val11"
        '
        'chk_viewOnlyManual
        '
        Me.chk_viewOnlyManual.Location = New System.Drawing.Point(2, 2)
        Me.chk_viewOnlyManual.Margin = New System.Windows.Forms.Padding(0)
        Me.chk_viewOnlyManual.Name = "chk_viewOnlyManual"
        Me.chk_viewOnlyManual.Properties.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_viewOnlyManual.Properties.Appearance.Options.UseFont = True
        Me.chk_viewOnlyManual.Properties.AppearanceDisabled.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_viewOnlyManual.Properties.AppearanceDisabled.Options.UseFont = True
        Me.chk_viewOnlyManual.Properties.AppearanceFocused.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_viewOnlyManual.Properties.AppearanceFocused.Options.UseFont = True
        Me.chk_viewOnlyManual.Properties.AppearanceReadOnly.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_viewOnlyManual.Properties.AppearanceReadOnly.Options.UseFont = True
        Me.chk_viewOnlyManual.Properties.Caption = "직접 입력한 연결정보만 보기"
        Me.chk_viewOnlyManual.Size = New System.Drawing.Size(304, 19)
        Me.chk_viewOnlyManual.StyleController = Me.LayoutControl1
        Me.chk_viewOnlyManual.TabIndex = 5
        '
        'btn_close
        '
        Me.btn_close.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_close.BackgroundImage = CType(resources.GetObject("btn_close.BackgroundImage"), System.Drawing.Image)
        Me.btn_close.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_close.FlatAppearance.BorderSize = 0
        Me.btn_close.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_close.Font = New System.Drawing.Font("굴림", 9.0!)
        Me.btn_close.Location = New System.Drawing.Point(534, 473)
        Me.btn_close.Name = "btn_close"
        Me.btn_close.Size = New System.Drawing.Size(80, 30)
        Me.btn_close.TabIndex = 51
        Me.btn_close.Text = "닫기"
        Me.btn_close.UseVisualStyleBackColor = True
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.CustomizationFormText = "LayoutControlGroup1"
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.EmptySpaceItem1, Me.EmptySpaceItem3, Me.LayoutControlItem1, Me.LayoutControlItem2, Me.LayoutControlItem3, Me.LayoutControlItem4})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(616, 505)
        Me.LayoutControlGroup1.Text = "LayoutControlGroup1"
        Me.LayoutControlGroup1.TextVisible = False
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.CustomizationFormText = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(308, 0)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(204, 34)
        Me.EmptySpaceItem1.Text = "EmptySpaceItem1"
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem3
        '
        Me.EmptySpaceItem3.AllowHotTrack = False
        Me.EmptySpaceItem3.CustomizationFormText = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Location = New System.Drawing.Point(0, 471)
        Me.EmptySpaceItem3.Name = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Size = New System.Drawing.Size(532, 34)
        Me.EmptySpaceItem3.Text = "EmptySpaceItem3"
        Me.EmptySpaceItem3.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.btn_close
        Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(532, 471)
        Me.LayoutControlItem1.MaxSize = New System.Drawing.Size(84, 34)
        Me.LayoutControlItem1.MinSize = New System.Drawing.Size(84, 34)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(84, 34)
        Me.LayoutControlItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem1.Text = "LayoutControlItem1"
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextToControlDistance = 0
        Me.LayoutControlItem1.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.chk_viewOnlyManual
        Me.LayoutControlItem2.CustomizationFormText = "LayoutControlItem2"
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(308, 34)
        Me.LayoutControlItem2.Text = "LayoutControlItem2"
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextToControlDistance = 0
        Me.LayoutControlItem2.TextVisible = False
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.grd_LinkList
        Me.LayoutControlItem3.CustomizationFormText = "LayoutControlItem3"
        Me.LayoutControlItem3.Location = New System.Drawing.Point(0, 34)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(616, 437)
        Me.LayoutControlItem3.Text = "LayoutControlItem3"
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextToControlDistance = 0
        Me.LayoutControlItem3.TextVisible = False
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.btn_parseBody
        Me.LayoutControlItem4.CustomizationFormText = "LayoutControlItem4"
        Me.LayoutControlItem4.Location = New System.Drawing.Point(512, 0)
        Me.LayoutControlItem4.MaxSize = New System.Drawing.Size(104, 34)
        Me.LayoutControlItem4.MinSize = New System.Drawing.Size(104, 34)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Size = New System.Drawing.Size(104, 34)
        Me.LayoutControlItem4.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem4.Text = "LayoutControlItem4"
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextToControlDistance = 0
        Me.LayoutControlItem4.TextVisible = False
        '
        'frmWebLinkInfoPop
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(616, 505)
        Me.Controls.Add(Me.LayoutControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWebLinkInfoPop"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "연결정보"
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.grd_LinkList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gv_LinkList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridRowViewLink, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridRowDeleteLink, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chk_viewOnlyManual.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem3 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents btn_close As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents grd_LinkList As DevExpress.XtraGrid.GridControl
    Friend WithEvents gv_LinkList As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents chk_viewOnlyManual As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents Val1 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents Val2 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents Val3 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents Val4 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents Val5 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents Val6 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents Val7 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents Val8 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents Val9 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents Val10 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents Val11 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents gridRowDeleteLink As DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit
    Friend WithEvents gridRowViewLink As DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit
    Friend WithEvents btn_parseBody As LawEditor.FrameWork.Com.LawBtn
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem

End Class
