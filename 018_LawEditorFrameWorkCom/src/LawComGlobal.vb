''' <summary>
''' Shared process-wide settings: network type, key, connection and dev-mode numbers, test flag and
''' HWP save type. Setting LawMainDataWorkType stores the value first and then calls
''' UtilLawTypeNameCode.LawTypeDataUtil.CreateTypeCode, so the rebuild sees the new type. The
''' revision colors come from RGB: cRevColorMod is blue, 255×65536 = 16711680, while cRevColorOrg
''' and cRevColorUserIntent are both red (255).
''' </summary>
Public MustInherit Class LawComGlobal

    Public Shared Property LawNetType As LawNetType = LawNetType.INNER
    Public Shared Property encKey As String = ""
    Public Shared Property ConnType As Integer = 0
    Public Shared Property DEV_MODE_TYPE As Integer = 0

    Private Shared _LawMainDataWorkType As LawMainDataWorkType = LawMainDataWorkType.Plan

    Public Shared Property LawMainDataWorkType As LawMainDataWorkType
        Set(value As LawMainDataWorkType)
            _LawMainDataWorkType = value
            UtilLawTypeNameCode.LawTypeDataUtil.CreateTypeCode()
        End Set
        Get
            Return _LawMainDataWorkType
        End Get

    End Property
    Public Shared Property LawTestModeExec() As Boolean

    Public Shared ReadOnly Property cRevColorMod As Integer
        Get
            Return RGB(0, 0, 255)
        End Get
    End Property

    Public Shared ReadOnly Property cRevColorOrg As Integer
        Get
            Return RGB(255, 0, 0)
        End Get
    End Property

    Public Shared ReadOnly Property cRevColorUserIntent As Integer
        Get
            Return RGB(255, 0, 0)
        End Get
    End Property

    Public Shared Property g_hwp_save_type As Integer


End Class
