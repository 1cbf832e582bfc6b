'''<summary>
'''  ローカライズされた文字列などを検索するための、厳密に型指定されたリソース クラスです。
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
Public Class RMessage

    Private Shared resourceMan As Global.System.Resources.ResourceManager

    Private Shared resourceCulture As Global.System.Globalization.CultureInfo

    Friend Sub New()
    End Sub

    '''<summary>
    '''  このクラスで使用されているキャッシュされた ResourceManager インスタンスを返します。
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
        Get
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LawEditor.FrameWork.Resource.RMessage", GetType(RMessage).Assembly)
                resourceMan = temp
            End If
            Return resourceMan
        End Get
    End Property

    '''<summary>
    '''  現在のスレッドの CurrentUICulture プロパティをオーバーライドします。
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Public Shared Property Culture() As Global.System.Globalization.CultureInfo
        Get
            Return resourceCulture
        End Get
        Set(ByVal value As Global.System.Globalization.CultureInfo)
            resourceCulture = value
        End Set
    End Property

    Public Shared ReadOnly Property MSG0001() As String
        Get
            Return ResourceManager.GetString("MSG0001", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property MSG0003() As String
        Get
            Return ResourceManager.GetString("MSG0003", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property MSG0004() As String
        Get
            Return ResourceManager.GetString("MSG0004", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property MSG0005() As String
        Get
            Return ResourceManager.GetString("MSG0005", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property MSG0006() As String
        Get
            Return ResourceManager.GetString("MSG0006", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property MSG0007() As String
        Get
            Return ResourceManager.GetString("MSG0007", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property MSG0008() As String
        Get
            Return ResourceManager.GetString("MSG0008", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property MSG0009() As String
        Get
            Return ResourceManager.GetString("MSG0009", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property MSG0010() As String
        Get
            Return ResourceManager.GetString("MSG0010", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property MSG0011() As String
        Get
            Return ResourceManager.GetString("MSG0011", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property MSG0012() As String
        Get
            Return ResourceManager.GetString("MSG0012", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property MSG0013() As String
        Get
            Return ResourceManager.GetString("MSG0013", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property MSG0014() As String
        Get
            Return ResourceManager.GetString("MSG0014", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property MSG0015() As String
        Get
            Return ResourceManager.GetString("MSG0015", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property MSG0016() As String
        Get
            Return ResourceManager.GetString("MSG0016", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property MSG0017() As String
        Get
            Return ResourceManager.GetString("MSG0017", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property MSG0018() As String
        Get
            Return ResourceManager.GetString("MSG0018", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property MSG0019() As String
        Get
            Return ResourceManager.GetString("MSG0019", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property MSG0020() As String
        Get
            Return ResourceManager.GetString("MSG0020", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property MSG0021() As String
        Get
            Return ResourceManager.GetString("MSG0021", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property MSG0022() As String
        Get
            Return ResourceManager.GetString("MSG0022", resourceCulture)
        End Get
    End Property

    Public Shared ReadOnly Property MSG0023() As String
        Get
            Return ResourceManager.GetString("MSG0023", resourceCulture)
        End Get
    End Property
End Class
