' Sets up the form's working fields and its first layout. The constructor decides whether to show
' the settings panel from the network type, the user's work authority codes and the given law
' data. It then stores that law data and turns off the HWP editor's quick correction if it is on.
' Last, it sets which announcement and department layout items are visible.
Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Com
Imports DevExpress.XtraLayout.Utils

Partial Public Class frmPG
    Inherits DevExpress.XtraEditors.XtraForm

    Private gv_planHwpData As String = ""
    Private gv_allPlanText As String = ""
    Private gv_deptDesc As String = ""
    Private gv_lawTypeTop As LawTopType = 0
    Private gv_lawTypeSub As LawType = 0
    Private gv_revType As LawRevType = LawRevType.REV_TYPE_00 '개정구분
    Private gv_allText_last As String = ""
    Private gv_GZT_SEQ As String = ""



    Public Sub New(Optional ByVal MainLawData As Biz.Structure.View.LawViewMainLawData = Nothing)
        InitializeComponent()

        '관리자의 경우만 노출
        If (Com.LawComGlobal.LawNetType = Com.LawNetType.TYPE_NONE AndAlso (Com.LawEditorProgramInfo.LawUserInfo.workAuthCd.IndexOf("11") >= 0 Or Com.LawEditorProgramInfo.LawUserInfo.workAuthCd.IndexOf("15") >= 0)) Then
            ' Shows settings when no law data is given, or when its top type is 0 and its law type
            ' is 05 or 07.
            If Not (MainLawData IsNot Nothing AndAlso (MainLawData.LawTopType <> 0 OrElse Not (MainLawData.LawType = LawType.LAW_TYPE_05 Or MainLawData.LawType = LawType.LAW_TYPE_07))) Then
                lc_settings.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
            End If
        End If

        Me.MainLawData = MainLawData

        '빠른 교정 확인
        Dim CheckQuickCorrect As Boolean = Me.pg_HwpEdit.UtilHwp.QuickCorrectState()
        ' Quick correction is only switched off here, never turned on.
        If CheckQuickCorrect = True Then Me.pg_HwpEdit.UtilHwp.QuickCorrectRun(False)

        Dim layoutStatus As DevExpress.XtraLayout.Utils.LayoutVisibility = LayoutVisibility.Never
        ' Nothing in the constructor assigns gv_lawTypeTop, so this compares its initial value 0.
        If gv_lawTypeTop = LawTopType.LAWTOP_00 Then
            '컨트롤 visible속성 변경
            layoutStatus = LayoutVisibility.Always
        End If

        Me.lc_ancNoTitle.Visibility = LayoutVisibility.Never
        Me.lc_ancNo.Visibility = LayoutVisibility.Never
        Me.lc_apply.Visibility = LayoutVisibility.Never

        ' lc_apply was hidden above but is set again below, so it ends up following layoutStatus.
        Me.lc_depTitle.Visibility = layoutStatus
        Me.lc_deptList.Visibility = layoutStatus
        Me.lc_deptDesc.Visibility = layoutStatus
        Me.lc_apply.Visibility = layoutStatus
        Me.lc_ancYdTitle.Visibility = layoutStatus
        Me.lc_ancYd.Visibility = layoutStatus
    End Sub


End Class
