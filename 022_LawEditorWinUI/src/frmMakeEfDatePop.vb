' Adds two public auto-implemented properties to this DevExpress XtraForm partial class, so code
' outside the form can set and read a LawViewMainList and a GridCheckMarksSelection on it.
#Region " Imports 선언 "

Imports System
Imports System.Windows
Imports System.Windows.Forms

Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraLayout
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraRichEdit.Commands
Imports DevExpress.XtraRichEdit.API.Native
Imports DevExpress.XtraRichEdit.Forms

Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Alert
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.Util.Analyzer
Imports LawEditor.WinUI.LawServiceRef
Imports LawEditor.FrameWork.Resource
Imports LawEditor.Biz.Structure.View
Imports LawEditor.Util.Com
Imports LawEditor.Biz.Diff

#End Region

Partial Public Class frmMakeEfDatePop
    Inherits DevExpress.XtraEditors.XtraForm


#Region " Properties "

    ''' <summary>
    ''' No initializer is given, so this stays Nothing until a caller assigns it.
    ''' </summary>
    Public Property workspaceDataList As LawViewMainList
    ''' <summary>
    ''' Declared the same way as the property above, so it is also Nothing until assigned.
    ''' </summary>
    Public Property gridCheckMarksSelection As GridCheckMarksSelection

#End Region

End Class
