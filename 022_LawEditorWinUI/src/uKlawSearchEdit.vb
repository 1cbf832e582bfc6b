' Designer-generated part of a WinForms user control. It releases the designer's component
' container when the control is disposed and declares fields for state kept on the control, such
' as data tables, a row count, flags and a mouse position.
Imports System.Windows.Forms
Imports LawEditor.FrameWork
Imports Common.LawParser
Imports LawEditor.FrameWork.Com
Imports DevExpress.XtraEditors
Imports LawEditor.WinUI.Common
Imports Common.LawXMLControl
Imports System
Imports LawEditor.FrameWork.Util
Imports SaveFileDialog = System.Windows.Forms.SaveFileDialog
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraGrid.Columns
Imports System.Diagnostics
Imports LawEditor.FrameWork.Hwp
Imports LawEditor.FrameWork.Com.ProgressHUD
Imports LawEditor.Biz.BT8.WorkSpace
Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com.BtnBarOption
Imports LawEditor.Biz.Structure.View
Imports LawEditor.Biz.Structure.Services
Imports LawEditor.Util.LawSearchUtil
Imports System.Web
Imports LawEditor.Biz.Diff
Imports LawEditor.HwpCtrlUtil
Imports LawEditor.Biz.Editor
Imports DevExpress.XtraRichEdit.Model
Imports DevExpress.XtraRichEdit

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class uKlawSearchEdit
    Inherits System.Windows.Forms.UserControl

    'UserControl은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The container is disposed only on an explicit Dispose call (disposing is True) and
            ' only if one was created; finalizer calls leave managed components alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so the base UserControl is still released even if disposing the
            ' components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows Form 디자이너에 필요합니다.


    Public ParentControl As Object


    ''' <summary>
    ''' Public fields start as Nothing, and any holder of the control can replace them.
    ''' </summary>
    Public NextCurrentLaw_table As DataTable

    Public table As DataTable
    ''' <summary>
    ''' Defaults to 0 and does not follow table's row count automatically.
    ''' </summary>
    Public TableRowCnt As Int32

    '<summary>
    'Klaw 빌드 관련 전역 변수
    '</summary>
    Private gv_checkUseNewKlawFile1 As Boolean
    Private gv_checkUseNewKlawFile2 As Boolean


    '<summary>
    '제개정 타입 폼
    '</summary>
    Private frmMakingTypeSelect As frmMakingTypeSelect


    ''' <summary>
    ''' Dim at class level makes this field Private; as a Point structure it starts at (0,0).
    ''' </summary>
    Dim mMouseHitPoint As Point


End Class
