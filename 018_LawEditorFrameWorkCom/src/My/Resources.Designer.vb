Namespace My.Resources

    ''' <summary>
    ''' The images of My/Resources.resx.
    ''' </summary>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("LawEditor.FrameWork.Com.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property 버튼1_기본() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("버튼1_기본"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
