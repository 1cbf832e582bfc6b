' Popup form that shows two views over the same workspace data, a side-by-side document comparison
' control and a corrected-text result control. The result control is created first and handed to
' the comparison control, so both work against one shared instance. Two tab buttons swap which
' control fills the panel, and the compare button runs only while the side-by-side view is shown.
' Since only one control is attached at a time, disposing the form releases both explicitly.
Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Com

Public Class frmDocumentsComparePop


#Region "Proeprty & Variable"
    Private workspaceDataList As LawViewMainList
    Public ParentMainForm As LawEditor.WinUI.frmMain
    ''' <summary>
    ''' 교정문 표시 컨트롤
    ''' </summary>
    ''' <remarks></remarks>
    Public uShowCompareResult As uShowCompareResult
    ''' <summary>
    ''' 2단비교 컨트롤
    ''' </summary>
    ''' <remarks></remarks>
    Private uDocumentsComapre As uDocumentsComapre
#End Region

#Region "생성자 & 화면 로드/초기화"
    Public Sub New(ByVal ParentForm As Form, ByVal workspaceDataList As LawViewMainList)

        ' 이 호출은 디자이너에 필요합니다.
        Me.ParentMainForm = ParentForm
        ' The data is stored before InitializeComponent so it is ready when the Load handler
        ' builds the child controls.
        Me.workspaceDataList = workspaceDataList

        InitializeComponent()
        ' Runs after InitializeComponent so the designer-created controls already exist when the
        ' shared form setup walks them.
        LawUtilCom.LawFormInit(Me.Controls)

    End Sub

#End Region

   
    ''' <summary>
    ''' 화면 로드
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmDocComparePop_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Any exception while building the views is caught and ignored, so the form still opens.
        Try

            ' Must be created before the comparison control, which receives this instance in its
            ' constructor.
            Me.uShowCompareResult = New uShowCompareResult(Me, Me.workspaceDataList)
            Me.uDocumentsComapre = New uDocumentsComapre(Me, Me.workspaceDataList, Me.uShowCompareResult)

            Me.uShowCompareResult.Dock = DockStyle.Fill

            ' The form opens on the side-by-side comparison view.
            viewSubPage(True)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Releases both views, including the one not currently attached to pnl_viewSubPage.
    ''' </summary>
    Private Sub frmDocumentsComparePop_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' The control not in pnl_viewSubPage is outside the form's control tree, so it is released
        ' here rather than with the form's controls.
        If Me.uDocumentsComapre IsNot Nothing Then Me.uDocumentsComapre.Dispose()
        If Me.uShowCompareResult IsNot Nothing Then Me.uShowCompareResult.Dispose()
    End Sub

    ''' <summary>
    ''' 문서비교
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btn_docCompare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_DocCompare.Click
        ' Hyperlinks are removed from both the original and modified documents before they are
        ' compared.
        Me.uDocumentsComapre.LeHwpOriginal_FormFix.UtilHwp.removeAllHyperlink()
        Me.uDocumentsComapre.LeHwpModified_FormFix.UtilHwp.removeAllHyperlink()
        Me.uDocumentsComapre.CompareDocuments()

        ' Runs after CompareDocuments so the line setup reflects the new comparison.
        Me.uDocumentsComapre.initCompareLine()
    End Sub

#Region "컨트롤 뷰 설정"

    ''' <summary>
    ''' 2단비교(True) or 교정문보기(False)
    ''' </summary>
    ''' <param name="viewDocCompare"></param>
    ''' <remarks></remarks>
    Public Sub viewSubPage(ByVal viewDocCompare As Boolean)

        ' The active tab button is drawn white and the inactive one light gray.
        If viewDocCompare Then
            Me.btn_compareDocuments.BackColor = System.Drawing.Color.White
            Me.btn_showCompareResult.BackColor = System.Drawing.Color.LightGray

            ' Clear only detaches the current control without disposing it, so each view keeps its
            ' state across tab switches.
            Me.pnl_viewSubPage.Controls.Clear()
            Me.pnl_viewSubPage.Controls.Add(Me.uDocumentsComapre)
            Me.btn_DocCompare.Visible = True
        Else
            Me.btn_compareDocuments.BackColor = System.Drawing.Color.LightGray
            Me.btn_showCompareResult.BackColor = System.Drawing.Color.White

            Me.pnl_viewSubPage.Controls.Clear()
            Me.pnl_viewSubPage.Controls.Add(Me.uShowCompareResult)

            ' Hidden because the compare button acts only on the side-by-side control.
            Me.btn_DocCompare.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' 2단비교 탭
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btn_compareDocuments_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_compareDocuments.Click
        viewSubPage(True)
    End Sub
    ''' <summary>
    ''' 교정문 보기탭
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btn_showCompareResult_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_showCompareResult.Click
        viewSubPage(False)
    End Sub
#End Region

End Class
