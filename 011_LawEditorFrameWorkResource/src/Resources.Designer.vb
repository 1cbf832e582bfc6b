'''<summary>
'''  다국어 처리 등을 위해 문자열을 조회하는 강력한 형식의 리소스 클래스입니다.
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
Public Class RFiles

    Private Shared resourceMan As Global.System.Resources.ResourceManager

    Private Shared resourceCulture As Global.System.Globalization.CultureInfo

    Friend Sub New()
    End Sub

    '''<summary>
    '''  이 클래스에서 사용하는 캐시된 ResourceManager 인스턴스를 반환합니다.
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
        Get
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LawEditor.FrameWork.Resource.RFiles", GetType(RFiles).Assembly)
                resourceMan = temp
            End If
            Return resourceMan
        End Get
    End Property

    '''<summary>
    '''  이 강력한 형식의 리소스 클래스를 사용하여 모든 리소스 조회에 대한 현재 스레드의 CurrentUICulture
    '''  속성을 재정의합니다.
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Shared Property Culture() As Global.System.Globalization.CultureInfo
        Get
            Return resourceCulture
        End Get
        Set
            resourceCulture = value
        End Set
    End Property

    Public Shared ReadOnly Property AD_TMPT_01() As String
        Get
            Return ResourceManager.GetString("AD_TMPT_01", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property AT_BLNK_01() As String
        Get
            Return ResourceManager.GetString("AT_BLNK_01", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property AT_TMPT_01() As String
        Get
            Return ResourceManager.GetString("AT_TMPT_01", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property AT_TMPT_02() As String
        Get
            Return ResourceManager.GetString("AT_TMPT_02", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property COM_TBL_01() As String
        Get
            Return ResourceManager.GetString("COM_TBL_01", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property COM_TBL_02() As String
        Get
            Return ResourceManager.GetString("COM_TBL_02", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property COM_TMPT_01() As String
        Get
            Return ResourceManager.GetString("COM_TMPT_01", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property COM_TMPT_02() As String
        Get
            Return ResourceManager.GetString("COM_TMPT_02", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property COM_TMPT_03() As String
        Get
            Return ResourceManager.GetString("COM_TMPT_03", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property COM_TMPT_04() As String
        Get
            Return ResourceManager.GetString("COM_TMPT_04", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property COM_TMPT_ATFM() As String
        Get
            Return ResourceManager.GetString("COM_TMPT_ATFM", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property easyLaw_1_1() As String
        Get
            Return ResourceManager.GetString("easyLaw_1_1", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property easyLaw_1_2() As String
        Get
            Return ResourceManager.GetString("easyLaw_1_2", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property easyLaw_1_3() As String
        Get
            Return ResourceManager.GetString("easyLaw_1_3", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property easyLaw_10_0() As String
        Get
            Return ResourceManager.GetString("easyLaw_10_0", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property easyLaw_11_1() As String
        Get
            Return ResourceManager.GetString("easyLaw_11_1", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property easyLaw_11_10() As String
        Get
            Return ResourceManager.GetString("easyLaw_11_10", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property easyLaw_11_11() As String
        Get
            Return ResourceManager.GetString("easyLaw_11_11", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property easyLaw_11_12() As String
        Get
            Return ResourceManager.GetString("easyLaw_11_12", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property easyLaw_11_13() As String
        Get
            Return ResourceManager.GetString("easyLaw_11_13", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property easyLaw_11_14() As String
        Get
            Return ResourceManager.GetString("easyLaw_11_14", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property easyLaw_11_2() As String
        Get
            Return ResourceManager.GetString("easyLaw_11_2", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property easyLaw_11_3() As String
        Get
            Return ResourceManager.GetString("easyLaw_11_3", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property easyLaw_11_4() As String
        Get
            Return ResourceManager.GetString("easyLaw_11_4", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property easyLaw_11_5() As String
        Get
            Return ResourceManager.GetString("easyLaw_11_5", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property easyLaw_11_6() As String
        Get
            Return ResourceManager.GetString("easyLaw_11_6", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property easyLaw_11_7() As String
        Get
            Return ResourceManager.GetString("easyLaw_11_7", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property easyLaw_11_8() As String
        Get
            Return ResourceManager.GetString("easyLaw_11_8", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property easyLaw_11_9() As String
        Get
            Return ResourceManager.GetString("easyLaw_11_9", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property easyLaw_12_1() As String
        Get
            Return ResourceManager.GetString("easyLaw_12_1", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property easyLaw_13_1() As String
        Get
            Return ResourceManager.GetString("easyLaw_13_1", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property easyLaw_13_2() As String
        Get
            Return ResourceManager.GetString("easyLaw_13_2", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property easyLaw_2_1() As String
        Get
            Return ResourceManager.GetString("easyLaw_2_1", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property easyLaw_2_2() As String
        Get
            Return ResourceManager.GetString("easyLaw_2_2", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property easyLaw_2_3() As String
        Get
            Return ResourceManager.GetString("easyLaw_2_3", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property easyLaw_2_4() As String
        Get
            Return ResourceManager.GetString("easyLaw_2_4", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property easyLaw_3_1() As String
        Get
            Return ResourceManager.GetString("easyLaw_3_1", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property easyLaw_3_2() As String
        Get
            Return ResourceManager.GetString("easyLaw_3_2", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property easyLaw_3_3() As String
        Get
            Return ResourceManager.GetString("easyLaw_3_3", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property easyLaw_3_4() As String
        Get
            Return ResourceManager.GetString("easyLaw_3_4", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property easyLaw_3_5() As String
        Get
            Return ResourceManager.GetString("easyLaw_3_5", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property easyLaw_3_6() As String
        Get
            Return ResourceManager.GetString("easyLaw_3_6", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property easyLaw_3_7() As String
        Get
            Return ResourceManager.GetString("easyLaw_3_7", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property easyLaw_4_0() As String
        Get
            Return ResourceManager.GetString("easyLaw_4_0", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property easyLaw_5_0() As String
        Get
            Return ResourceManager.GetString("easyLaw_5_0", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property easyLaw_6_0() As String
        Get
            Return ResourceManager.GetString("easyLaw_6_0", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property easyLaw_7_0() As String
        Get
            Return ResourceManager.GetString("easyLaw_7_0", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property easyLaw_8_0() As String
        Get
            Return ResourceManager.GetString("easyLaw_8_0", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property easyLaw_9_1() As String
        Get
            Return ResourceManager.GetString("easyLaw_9_1", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property EMP_TBL_BDY() As String
        Get
            Return ResourceManager.GetString("EMP_TBL_BDY", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property EMP_TBL_TOP() As String
        Get
            Return ResourceManager.GetString("EMP_TBL_TOP", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property FILE0001() As String
        Get
            Return ResourceManager.GetString("FILE0001", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property FILE0002() As String
        Get
            Return ResourceManager.GetString("FILE0002", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property FILE0003() As String
        Get
            Return ResourceManager.GetString("FILE0003", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property FILE0004() As String
        Get
            Return ResourceManager.GetString("FILE0004", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property FILE0005() As String
        Get
            Return ResourceManager.GetString("FILE0005", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property FILE0006() As String
        Get
            Return ResourceManager.GetString("FILE0006", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property FILE0007() As String
        Get
            Return ResourceManager.GetString("FILE0007", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property FILE0008() As String
        Get
            Return ResourceManager.GetString("FILE0008", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property FILE0009() As String
        Get
            Return ResourceManager.GetString("FILE0009", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property FILE0010() As String
        Get
            Return ResourceManager.GetString("FILE0010", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property FM_BLNK_01() As String
        Get
            Return ResourceManager.GetString("FM_BLNK_01", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property FM_TMPT_01() As String
        Get
            Return ResourceManager.GetString("FM_TMPT_01", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property FM_TMPT_02() As String
        Get
            Return ResourceManager.GetString("FM_TMPT_02", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property FW_001() As String
        Get
            Return ResourceManager.GetString("FW_001", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property FW_002() As String
        Get
            Return ResourceManager.GetString("FW_002", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property FW_003() As String
        Get
            Return ResourceManager.GetString("FW_003", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property IMG_CUT() As String
        Get
            Return ResourceManager.GetString("IMG_CUT", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property LRP_ADM_BDY_01() As String
        Get
            Return ResourceManager.GetString("LRP_ADM_BDY_01", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property LRP_ADM_BDY_02() As String
        Get
            Return ResourceManager.GetString("LRP_ADM_BDY_02", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property LRP_ASS_BODY_01() As String
        Get
            Return ResourceManager.GetString("LRP_ASS_BODY_01", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property LRP_ASS_BODY_02() As String
        Get
            Return ResourceManager.GetString("LRP_ASS_BODY_02", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property LRP_ASS_BODY_ORD_01() As String
        Get
            Return ResourceManager.GetString("LRP_ASS_BODY_ORD_01", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property LRP_ASS_BODY_ORD_02() As String
        Get
            Return ResourceManager.GetString("LRP_ASS_BODY_ORD_02", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property LRP_ASS_BODY_ORD_03() As String
        Get
            Return ResourceManager.GetString("LRP_ASS_BODY_ORD_03", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property LRP_ASS_BODY_ORD_04() As String
        Get
            Return ResourceManager.GetString("LRP_ASS_BODY_ORD_04", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property LRP_ASS_HEAD_ORD_01() As String
        Get
            Return ResourceManager.GetString("LRP_ASS_HEAD_ORD_01", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property LRP_ASS_HEAD_ORD_02() As String
        Get
            Return ResourceManager.GetString("LRP_ASS_HEAD_ORD_02", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property LRP_ASS_TAIL_ORD_01() As String
        Get
            Return ResourceManager.GetString("LRP_ASS_TAIL_ORD_01", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property LRP_COM_AD_01() As String
        Get
            Return ResourceManager.GetString("LRP_COM_AD_01", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property LRP_COM_AD_02() As String
        Get
            Return ResourceManager.GetString("LRP_COM_AD_02", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property LRP_COM_AD_03() As String
        Get
            Return ResourceManager.GetString("LRP_COM_AD_03", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property LRP_COM_REV_01() As String
        Get
            Return ResourceManager.GetString("LRP_COM_REV_01", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property LRP_COM_REV_02() As String
        Get
            Return ResourceManager.GetString("LRP_COM_REV_02", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property LRP_COM_REV_03() As String
        Get
            Return ResourceManager.GetString("LRP_COM_REV_03", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property LRP_COM_REV_04() As String
        Get
            Return ResourceManager.GetString("LRP_COM_REV_04", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property LRP_COM_TAIL_01() As String
        Get
            Return ResourceManager.GetString("LRP_COM_TAIL_01", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property LRP_COM_TIT_01() As String
        Get
            Return ResourceManager.GetString("LRP_COM_TIT_01", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property LRP_COM_TIT_02() As String
        Get
            Return ResourceManager.GetString("LRP_COM_TIT_02", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property LRP_LIC_BDY_01() As String
        Get
            Return ResourceManager.GetString("LRP_LIC_BDY_01", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property LRP_LIC_BDY_02() As String
        Get
            Return ResourceManager.GetString("LRP_LIC_BDY_02", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property LRP_LIC_BDY_03() As String
        Get
            Return ResourceManager.GetString("LRP_LIC_BDY_03", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property LRP_LIC_BDY_04() As String
        Get
            Return ResourceManager.GetString("LRP_LIC_BDY_04", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property LRP_LIC_BDY_05() As String
        Get
            Return ResourceManager.GetString("LRP_LIC_BDY_05", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property LRP_LIC_TIT_00() As String
        Get
            Return ResourceManager.GetString("LRP_LIC_TIT_00", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property LRP_LIC_TIT_01() As String
        Get
            Return ResourceManager.GetString("LRP_LIC_TIT_01", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property LRP_LIC_TIT_02() As String
        Get
            Return ResourceManager.GetString("LRP_LIC_TIT_02", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property LRP_ORD_BDY_01() As String
        Get
            Return ResourceManager.GetString("LRP_ORD_BDY_01", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property LRP_ORD_TIT_01() As String
        Get
            Return ResourceManager.GetString("LRP_ORD_TIT_01", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_1_1_0() As String
        Get
            Return ResourceManager.GetString("newJomun_1_1_0", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_1_2_0() As String
        Get
            Return ResourceManager.GetString("newJomun_1_2_0", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_1_3_1() As String
        Get
            Return ResourceManager.GetString("newJomun_1_3_1", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_1_3_2() As String
        Get
            Return ResourceManager.GetString("newJomun_1_3_2", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_1_4_1() As String
        Get
            Return ResourceManager.GetString("newJomun_1_4_1", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_1_4_2() As String
        Get
            Return ResourceManager.GetString("newJomun_1_4_2", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_1_4_3() As String
        Get
            Return ResourceManager.GetString("newJomun_1_4_3", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_1_4_4() As String
        Get
            Return ResourceManager.GetString("newJomun_1_4_4", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_1_4_5() As String
        Get
            Return ResourceManager.GetString("newJomun_1_4_5", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_1_4_6() As String
        Get
            Return ResourceManager.GetString("newJomun_1_4_6", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_1_4_7() As String
        Get
            Return ResourceManager.GetString("newJomun_1_4_7", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_1_4_8() As String
        Get
            Return ResourceManager.GetString("newJomun_1_4_8", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_1_1() As String
        Get
            Return ResourceManager.GetString("newJomun_2_1_1", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_1_2() As String
        Get
            Return ResourceManager.GetString("newJomun_2_1_2", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_1_3() As String
        Get
            Return ResourceManager.GetString("newJomun_2_1_3", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_1_4() As String
        Get
            Return ResourceManager.GetString("newJomun_2_1_4", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_1_5() As String
        Get
            Return ResourceManager.GetString("newJomun_2_1_5", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_1_6() As String
        Get
            Return ResourceManager.GetString("newJomun_2_1_6", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_1_7() As String
        Get
            Return ResourceManager.GetString("newJomun_2_1_7", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_1_8() As String
        Get
            Return ResourceManager.GetString("newJomun_2_1_8", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_2_1() As String
        Get
            Return ResourceManager.GetString("newJomun_2_2_1", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_2_10() As String
        Get
            Return ResourceManager.GetString("newJomun_2_2_10", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_2_11() As String
        Get
            Return ResourceManager.GetString("newJomun_2_2_11", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_2_12() As String
        Get
            Return ResourceManager.GetString("newJomun_2_2_12", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_2_13() As String
        Get
            Return ResourceManager.GetString("newJomun_2_2_13", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_2_14() As String
        Get
            Return ResourceManager.GetString("newJomun_2_2_14", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_2_15() As String
        Get
            Return ResourceManager.GetString("newJomun_2_2_15", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_2_16() As String
        Get
            Return ResourceManager.GetString("newJomun_2_2_16", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_2_17() As String
        Get
            Return ResourceManager.GetString("newJomun_2_2_17", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_2_18() As String
        Get
            Return ResourceManager.GetString("newJomun_2_2_18", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_2_19() As String
        Get
            Return ResourceManager.GetString("newJomun_2_2_19", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_2_2() As String
        Get
            Return ResourceManager.GetString("newJomun_2_2_2", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_2_20() As String
        Get
            Return ResourceManager.GetString("newJomun_2_2_20", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_2_21() As String
        Get
            Return ResourceManager.GetString("newJomun_2_2_21", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_2_22() As String
        Get
            Return ResourceManager.GetString("newJomun_2_2_22", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_2_23() As String
        Get
            Return ResourceManager.GetString("newJomun_2_2_23", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_2_24() As String
        Get
            Return ResourceManager.GetString("newJomun_2_2_24", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_2_25() As String
        Get
            Return ResourceManager.GetString("newJomun_2_2_25", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_2_26() As String
        Get
            Return ResourceManager.GetString("newJomun_2_2_26", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_2_3() As String
        Get
            Return ResourceManager.GetString("newJomun_2_2_3", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_2_4() As String
        Get
            Return ResourceManager.GetString("newJomun_2_2_4", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_2_5() As String
        Get
            Return ResourceManager.GetString("newJomun_2_2_5", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_2_6() As String
        Get
            Return ResourceManager.GetString("newJomun_2_2_6", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_2_7() As String
        Get
            Return ResourceManager.GetString("newJomun_2_2_7", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_2_8() As String
        Get
            Return ResourceManager.GetString("newJomun_2_2_8", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_2_9() As String
        Get
            Return ResourceManager.GetString("newJomun_2_2_9", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_3_1() As String
        Get
            Return ResourceManager.GetString("newJomun_2_3_1", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_3_10() As String
        Get
            Return ResourceManager.GetString("newJomun_2_3_10", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_3_11() As String
        Get
            Return ResourceManager.GetString("newJomun_2_3_11", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_3_2() As String
        Get
            Return ResourceManager.GetString("newJomun_2_3_2", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_3_3() As String
        Get
            Return ResourceManager.GetString("newJomun_2_3_3", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_3_4() As String
        Get
            Return ResourceManager.GetString("newJomun_2_3_4", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_3_5() As String
        Get
            Return ResourceManager.GetString("newJomun_2_3_5", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_3_6() As String
        Get
            Return ResourceManager.GetString("newJomun_2_3_6", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_3_7() As String
        Get
            Return ResourceManager.GetString("newJomun_2_3_7", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_3_8() As String
        Get
            Return ResourceManager.GetString("newJomun_2_3_8", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_3_9() As String
        Get
            Return ResourceManager.GetString("newJomun_2_3_9", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_4_1() As String
        Get
            Return ResourceManager.GetString("newJomun_2_4_1", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_4_2() As String
        Get
            Return ResourceManager.GetString("newJomun_2_4_2", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_4_3() As String
        Get
            Return ResourceManager.GetString("newJomun_2_4_3", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_4_4() As String
        Get
            Return ResourceManager.GetString("newJomun_2_4_4", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_4_5() As String
        Get
            Return ResourceManager.GetString("newJomun_2_4_5", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_4_6() As String
        Get
            Return ResourceManager.GetString("newJomun_2_4_6", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_4_7() As String
        Get
            Return ResourceManager.GetString("newJomun_2_4_7", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_4_8() As String
        Get
            Return ResourceManager.GetString("newJomun_2_4_8", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_5_1() As String
        Get
            Return ResourceManager.GetString("newJomun_2_5_1", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_5_10() As String
        Get
            Return ResourceManager.GetString("newJomun_2_5_10", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_5_2() As String
        Get
            Return ResourceManager.GetString("newJomun_2_5_2", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_5_3() As String
        Get
            Return ResourceManager.GetString("newJomun_2_5_3", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_5_4() As String
        Get
            Return ResourceManager.GetString("newJomun_2_5_4", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_5_5() As String
        Get
            Return ResourceManager.GetString("newJomun_2_5_5", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_5_6() As String
        Get
            Return ResourceManager.GetString("newJomun_2_5_6", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_5_7() As String
        Get
            Return ResourceManager.GetString("newJomun_2_5_7", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_5_8() As String
        Get
            Return ResourceManager.GetString("newJomun_2_5_8", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_2_5_9() As String
        Get
            Return ResourceManager.GetString("newJomun_2_5_9", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_3_1_1() As String
        Get
            Return ResourceManager.GetString("newJomun_3_1_1", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_3_1_2() As String
        Get
            Return ResourceManager.GetString("newJomun_3_1_2", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_3_1_3() As String
        Get
            Return ResourceManager.GetString("newJomun_3_1_3", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_3_2_1() As String
        Get
            Return ResourceManager.GetString("newJomun_3_2_1", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_3_2_2() As String
        Get
            Return ResourceManager.GetString("newJomun_3_2_2", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_3_2_3() As String
        Get
            Return ResourceManager.GetString("newJomun_3_2_3", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_3_2_4() As String
        Get
            Return ResourceManager.GetString("newJomun_3_2_4", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_3_2_5() As String
        Get
            Return ResourceManager.GetString("newJomun_3_2_5", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_3_2_6() As String
        Get
            Return ResourceManager.GetString("newJomun_3_2_6", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_4_0_0() As String
        Get
            Return ResourceManager.GetString("newJomun_4_0_0", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_5_1_1() As String
        Get
            Return ResourceManager.GetString("newJomun_5_1_1", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_5_1_2() As String
        Get
            Return ResourceManager.GetString("newJomun_5_1_2", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_5_2_1() As String
        Get
            Return ResourceManager.GetString("newJomun_5_2_1", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_5_2_2() As String
        Get
            Return ResourceManager.GetString("newJomun_5_2_2", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_5_3_1() As String
        Get
            Return ResourceManager.GetString("newJomun_5_3_1", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_5_3_2() As String
        Get
            Return ResourceManager.GetString("newJomun_5_3_2", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_5_3_3() As String
        Get
            Return ResourceManager.GetString("newJomun_5_3_3", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property newJomun_5_3_4() As String
        Get
            Return ResourceManager.GetString("newJomun_5_3_4", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property PG_009() As String
        Get
            Return ResourceManager.GetString("PG_009", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property PG_010() As String
        Get
            Return ResourceManager.GetString("PG_010", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property PG_011() As String
        Get
            Return ResourceManager.GetString("PG_011", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property PG_012() As String
        Get
            Return ResourceManager.GetString("PG_012", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property PG_013() As String
        Get
            Return ResourceManager.GetString("PG_013", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property PG_014() As String
        Get
            Return ResourceManager.GetString("PG_014", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property PG_015() As String
        Get
            Return ResourceManager.GetString("PG_015", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property PG_016() As String
        Get
            Return ResourceManager.GetString("PG_016", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property PG_017() As String
        Get
            Return ResourceManager.GetString("PG_017", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property PG_018() As String
        Get
            Return ResourceManager.GetString("PG_018", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property PG_019() As String
        Get
            Return ResourceManager.GetString("PG_019", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property PG_020() As String
        Get
            Return ResourceManager.GetString("PG_020", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property PG_COM_001() As String
        Get
            Return ResourceManager.GetString("PG_COM_001", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property PG_COM_002() As String
        Get
            Return ResourceManager.GetString("PG_COM_002", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property TMP_REL_INF_01() As String
        Get
            Return ResourceManager.GetString("TMP_REL_INF_01", resourceCulture)
        End Get
    End Property
End Class

'''<summary>
'''  다국어 처리 등을 위해 문자열을 조회하는 강력한 형식의 리소스 클래스입니다.
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
Public Class RImg

    Private Shared resourceMan As Global.System.Resources.ResourceManager

    Private Shared resourceCulture As Global.System.Globalization.CultureInfo

    Friend Sub New()
    End Sub

    '''<summary>
    '''  이 클래스에서 사용하는 캐시된 ResourceManager 인스턴스를 반환합니다.
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
        Get
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LawEditor.FrameWork.Resource.RImg", GetType(RImg).Assembly)
                resourceMan = temp
            End If
            Return resourceMan
        End Get
    End Property

    '''<summary>
    '''  이 강력한 형식의 리소스 클래스를 사용하여 모든 리소스 조회에 대한 현재 스레드의 CurrentUICulture
    '''  속성을 재정의합니다.
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Shared Property Culture() As Global.System.Globalization.CultureInfo
        Get
            Return resourceCulture
        End Get
        Set
            resourceCulture = value
        End Set
    End Property

    '''<summary>
    '''  System.Drawing.Bitmap 형식의 지역화된 리소스를 찾습니다.
    '''</summary>
    Public Shared ReadOnly Property loading() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("loading", resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property
End Class
