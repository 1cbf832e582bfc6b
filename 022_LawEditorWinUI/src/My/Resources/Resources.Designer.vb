Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LawEditor.WinUI.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property _3버튼_회색배경() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_3버튼_회색배경", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _3버튼_흰색배경() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_3버튼_흰색배경", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bg_circle_char() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bg_circle_char", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bg_pop1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bg_pop1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bg1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bg1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bg2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bg2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bgPG() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bgPG", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property doc_icon_off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("doc_icon_off", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property doc_icon_on() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("doc_icon_on", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property dot_icon() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dot_icon", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property hwp_off_24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("hwp_off_24", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property hwp_on_24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("hwp_on_24", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property laweditor() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("laweditor", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property save_24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("save_24", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property search() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("search", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property smallIcon_20() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("smallIcon_20", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property text_48() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("text_48", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property top_icon03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("top_icon03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 공포_별표() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("공포_별표", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 공포_별표_on() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("공포_별표_on", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 공포_본문() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("공포_본문", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 공포_본문_on() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("공포_본문_on", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 공포_부칙() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("공포_부칙", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 공포_부칙_on() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("공포_부칙_on", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 공포_서식() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("공포_서식", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 공포_서식_on() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("공포_서식_on", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 공포문() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("공포문", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 공포문_on() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("공포문_on", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 다운로드() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("다운로드", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 다운로드2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("다운로드2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 문서() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("문서", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 버튼1_기본() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("버튼1_기본", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 법i_trans_24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("법i_trans_24", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 법령안() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("법령안", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 법령안_on() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("법령안_on", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 별표() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("별표", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 별표_on() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("별표_on", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 본문() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("본문", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 본문_on() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("본문_on", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 부칙() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("부칙", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 부칙_on() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("부칙_on", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 삭제() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("삭제", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 서식() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("서식", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 서식_on() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("서식_on", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 선() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("선", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 이동() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("이동", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 일부개정() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("일부개정", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 전문개정() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("전문개정", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 체크박스_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("체크박스_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 체크박스_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("체크박스_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 탭메뉴배경_on() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("탭메뉴배경_on", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 한글형식설정() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("한글형식설정", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 한글형식설정_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("한글형식설정_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
