' Designer half of the main editor window: InitializeComponent builds the layout and Dispose tears
' it down. The main menu docks at the top and a panel fills the rest of the form, while
' DockManager owns a document-structure panel on the left and an error-list panel at the bottom.
' The image collections and the dock manager are created inside the components container, so
' disposing that container releases them.
Imports System.ComponentModel


Imports System.Collections.Generic
Imports System.ComponentModel.Design
Imports System.Drawing


Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure
Imports LawEditor.Util.Analyzer
Imports LawEditor.FrameWork.Resource

Imports LawEditor.Util.Com.String
Imports LawEditor.Util.Com.Security.Md5
Imports LawEditor.Util.Com.Windows
Imports LawEditor.Util.Com.Framework
Imports LawEditor.Util.Com.Net
Imports LawEditor.Util.Com.IO
Imports LawEditor.Util.Com.Messages
Imports Newtonsoft.Json

Imports LawEditor.Biz.Structure.View


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    Implements LawEditor.FrameWork.Com.IFrmMain

    Public fileException As LawFileException
    Public workspaceEditorTab As uWorkspaceMainTab

    Public mainBackWorker As MainViewWorker

    Public Property workspaceDataList As LawViewMainList

#Region "수정된 파일 리스너 추가"
    Friend WithEvents bwWebListener As System.ComponentModel.BackgroundWorker
#End Region

#Region "폴더 생성용 FolderBrowserDialog 추가"
    Friend WithEvents folder As System.Windows.Forms.FolderBrowserDialog
#End Region

    'Form은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)

        ' The managed components are released only on an explicit Dispose call, where disposing is
        ' True; on the finalizer path they are skipped.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.imgListBig = New DevExpress.Utils.ImageCollection(Me.components)
        Me.imgListSmaill = New DevExpress.Utils.ImageCollection(Me.components)
        Me.DockManager = New DevExpress.XtraBars.Docking.DockManager(Me.components)
        Me.dkDocumentList = New DevExpress.XtraBars.Docking.DockPanel()
        Me.DockPanel1_Container = New DevExpress.XtraBars.Docking.ControlContainer()
        Me.dkErrorList = New DevExpress.XtraBars.Docking.DockPanel()
        Me.DockPanel2_Container = New DevExpress.XtraBars.Docking.ControlContainer()
        Me.ULawEditorErrorList = New LawEditor.WinUI.uLawErrorList()
        Me.DropDownButton1 = New DevExpress.XtraEditors.DropDownButton()
        Me.DropDownButton2 = New DevExpress.XtraEditors.DropDownButton()
        Me.DefaultFontHelper1 = New LawEditor.WinUI.DefaultFontHelper()
        Me.UMainMenu = New LawEditor.WinUI.uMainMenu()
        Me.pnTabMain = New DevExpress.XtraEditors.PanelControl()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.bwWebListener = New System.ComponentModel.BackgroundWorker()
        Me.folder = New System.Windows.Forms.FolderBrowserDialog()
        CType(Me.imgListBig, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgListSmaill, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DockManager, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.dkDocumentList.SuspendLayout()
        Me.dkErrorList.SuspendLayout()
        Me.DockPanel2_Container.SuspendLayout()
        CType(Me.pnTabMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'imgListBig
        '
        Me.imgListBig.ImageSize = New System.Drawing.Size(32, 32)
        Me.imgListBig.ImageStream = CType(resources.GetObject("imgListBig.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.imgListBig.Images.SetKeyName(10, "law.ico")
        Me.imgListBig.Images.SetKeyName(11, "law_small.ico")
        '
        'imgListSmaill
        '
        Me.imgListSmaill.ImageStream = CType(resources.GetObject("imgListSmaill.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.imgListSmaill.Images.SetKeyName(29, "GenerateData_16x16.png")
        '
        'DockManager
        '
        Me.DockManager.Form = Me
        Me.DockManager.HiddenPanels.AddRange(New DevExpress.XtraBars.Docking.DockPanel() {Me.dkDocumentList, Me.dkErrorList})
        Me.DockManager.TopZIndexControls.AddRange(New String() {"DevExpress.XtraBars.BarDockControl", "DevExpress.XtraBars.StandaloneBarDockControl", "System.Windows.Forms.StatusBar", "DevExpress.XtraBars.Ribbon.RibbonStatusBar", "DevExpress.XtraBars.Ribbon.RibbonControl", "LawEditor.WinUI.uMainMenu"})
        '
        'dkDocumentList
        '
        Me.dkDocumentList.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.dkDocumentList.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.dkDocumentList.Appearance.Options.UseBackColor = True
        Me.dkDocumentList.Appearance.Options.UseFont = True
        Me.dkDocumentList.Controls.Add(Me.DockPanel1_Container)
        Me.dkDocumentList.Dock = DevExpress.XtraBars.Docking.DockingStyle.Left
        Me.dkDocumentList.ID = New System.Guid("4a20c19f-762b-44f0-9d3d-920cf42770e7")
        Me.dkDocumentList.Location = New System.Drawing.Point(0, 80)
        Me.dkDocumentList.Name = "dkDocumentList"
        Me.dkDocumentList.Options.ShowCloseButton = False
        Me.dkDocumentList.OriginalSize = New System.Drawing.Size(224, 200)
        Me.dkDocumentList.SavedDock = DevExpress.XtraBars.Docking.DockingStyle.Left
        Me.dkDocumentList.SavedIndex = 0
        Me.dkDocumentList.Size = New System.Drawing.Size(224, 475)
        Me.dkDocumentList.Text = "문서구조             "
        Me.dkDocumentList.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Visible
        '
        'DockPanel1_Container
        '
        Me.DockPanel1_Container.Location = New System.Drawing.Point(4, 23)
        Me.DockPanel1_Container.Name = "DockPanel1_Container"
        Me.DockPanel1_Container.Size = New System.Drawing.Size(216, 448)
        Me.DockPanel1_Container.TabIndex = 0
        '
        'dkErrorList
        '
        Me.dkErrorList.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.dkErrorList.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.dkErrorList.Appearance.Options.UseBackColor = True
        Me.dkErrorList.Appearance.Options.UseFont = True
        Me.dkErrorList.Controls.Add(Me.DockPanel2_Container)
        Me.dkErrorList.Dock = DevExpress.XtraBars.Docking.DockingStyle.Bottom
        Me.dkErrorList.FloatSize = New System.Drawing.Size(871, 340)
        Me.dkErrorList.FloatVertical = True
        Me.dkErrorList.ID = New System.Guid("af4c43f4-3997-4bfd-81fc-dc83b08b2ea5")
        Me.dkErrorList.Location = New System.Drawing.Point(0, 355)
        Me.dkErrorList.Name = "dkErrorList"
        Me.dkErrorList.Options.AllowDockFill = False
        Me.dkErrorList.Options.AllowDockTop = False
        Me.dkErrorList.Options.ShowCloseButton = False
        Me.dkErrorList.OriginalSize = New System.Drawing.Size(200, 200)
        Me.dkErrorList.SavedDock = DevExpress.XtraBars.Docking.DockingStyle.Bottom
        Me.dkErrorList.SavedIndex = 0
        Me.dkErrorList.Size = New System.Drawing.Size(1144, 200)
        Me.dkErrorList.Text = "  오류목록(100)  "
        Me.dkErrorList.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Visible
        '
        'DockPanel2_Container
        '
        Me.DockPanel2_Container.Controls.Add(Me.ULawEditorErrorList)
        Me.DockPanel2_Container.Location = New System.Drawing.Point(4, 23)
        Me.DockPanel2_Container.Name = "DockPanel2_Container"
        Me.DockPanel2_Container.Size = New System.Drawing.Size(1136, 173)
        Me.DockPanel2_Container.TabIndex = 0
        '
        'ULawEditorErrorList
        '
        Me.ULawEditorErrorList.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.ULawEditorErrorList.Appearance.Options.UseFont = True
        Me.ULawEditorErrorList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ULawEditorErrorList.Location = New System.Drawing.Point(0, 0)
        Me.ULawEditorErrorList.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ULawEditorErrorList.Name = "ULawEditorErrorList"
        Me.ULawEditorErrorList.Size = New System.Drawing.Size(1136, 173)
        Me.ULawEditorErrorList.TabIndex = 0
        Me.ULawEditorErrorList.workspaceDataList = Nothing
        '
        'DropDownButton1
        '
        Me.DropDownButton1.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.DropDownButton1.Appearance.Options.UseFont = True
        Me.DropDownButton1.Location = New System.Drawing.Point(456, 118)
        Me.DropDownButton1.Name = "DropDownButton1"
        Me.DropDownButton1.Size = New System.Drawing.Size(296, 186)
        Me.DropDownButton1.TabIndex = 0
        Me.DropDownButton1.Text = "DropDownButton1"
        '
        'DropDownButton2
        '
        Me.DropDownButton2.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.DropDownButton2.Appearance.Options.UseFont = True
        Me.DropDownButton2.Location = New System.Drawing.Point(473, 218)
        Me.DropDownButton2.Name = "DropDownButton2"
        Me.DropDownButton2.Size = New System.Drawing.Size(289, 120)
        Me.DropDownButton2.TabIndex = 0
        Me.DropDownButton2.Text = "DropDownButton2"
        '
        'UMainMenu
        '
        Me.UMainMenu.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.UMainMenu.Appearance.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UMainMenu.Appearance.Options.UseBackColor = True
        Me.UMainMenu.Appearance.Options.UseFont = True
        Me.UMainMenu.BackgroundImage = My.Resources.Resources.bg1
        Me.UMainMenu.Dock = System.Windows.Forms.DockStyle.Top
        Me.UMainMenu.Location = New System.Drawing.Point(0, 0)
        Me.UMainMenu.Margin = New System.Windows.Forms.Padding(0)
        Me.UMainMenu.Name = "UMainMenu"
        Me.UMainMenu.Size = New System.Drawing.Size(1144, 88)
        Me.UMainMenu.TabIndex = 0
        Me.UMainMenu.workspaceDataList = Nothing
        '
        'pnTabMain
        '
        Me.pnTabMain.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnTabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnTabMain.Location = New System.Drawing.Point(0, 88)
        Me.pnTabMain.Name = "pnTabMain"
        Me.pnTabMain.Size = New System.Drawing.Size(1144, 467)
        Me.pnTabMain.TabIndex = 33
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(925, 0)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(38, 28)
        Me.Button1.TabIndex = 34
        Me.Button1.Text = "위치"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(507, 0)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(412, 28)
        Me.Button2.TabIndex = 35
        Me.Button2.Text = "테스트"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(969, 0)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(86, 28)
        Me.Button3.TabIndex = 36
        Me.Button3.Text = "HwpCtlCount"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1144, 555)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.pnTabMain)
        Me.Controls.Add(Me.UMainMenu)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.imgListBig, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgListSmaill, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DockManager, System.ComponentModel.ISupportInitialize).EndInit()
        Me.dkDocumentList.ResumeLayout(False)
        Me.dkErrorList.ResumeLayout(False)
        Me.DockPanel2_Container.ResumeLayout(False)
        CType(Me.pnTabMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    ''' <summary>
    ''' Both sets are filled from the form's resource stream. The big set holds 32x32 images and has
    ''' keys assigned at indexes 10 and 11; the small set has a key at index 29.
    ''' </summary>
    Private WithEvents imgListBig As DevExpress.Utils.ImageCollection
    Private WithEvents imgListSmaill As DevExpress.Utils.ImageCollection
    Friend WithEvents DockManager As DevExpress.XtraBars.Docking.DockManager
    Friend WithEvents dkDocumentList As DevExpress.XtraBars.Docking.DockPanel
    Friend WithEvents DockPanel1_Container As DevExpress.XtraBars.Docking.ControlContainer
    Friend WithEvents dkErrorList As DevExpress.XtraBars.Docking.DockPanel
    Friend WithEvents DockPanel2_Container As DevExpress.XtraBars.Docking.ControlContainer
    Friend WithEvents DropDownButton1 As DevExpress.XtraEditors.DropDownButton
    Friend WithEvents DropDownButton2 As DevExpress.XtraEditors.DropDownButton
    ''' <summary>
    ''' Fills the container inside dkErrorList and starts with workspaceDataList set to Nothing, as
    ''' UMainMenu does below.
    ''' </summary>
    Friend WithEvents ULawEditorErrorList As LawEditor.WinUI.uLawErrorList
    Friend WithEvents DefaultFontHelper1 As LawEditor.WinUI.DefaultFontHelper
    Friend WithEvents pnTabMain As DevExpress.XtraEditors.PanelControl
    Friend WithEvents UMainMenu As LawEditor.WinUI.uMainMenu
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
End Class
