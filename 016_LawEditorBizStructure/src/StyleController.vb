''' <summary>
''' Declares styling operations: some take string data and return strings, while others act on an
''' LEHwpEdit control passed ByRef and report success as a Boolean.
''' </summary>
Public Interface StyleController

    Overloads Sub splitBody()                                                            
    Overloads Function hasStyled() As Boolean

    '스타일 적용
    Sub onStyle()

    Sub updateNumberOrder()

    ''' <summary>
    ''' The styled result comes back as a new string rather than an in-place change, and doSimple is
    ''' False when omitted.
    ''' </summary>
    Function onStyleHwp(ByVal sData As String, ByVal lawWorkDetType As FrameWork.Com.LawWorkDetType, Optional doSimple As Boolean = False) As String

    Function setStyle(ByRef HwpCtl As FrameWork.HwpControl.LEHwpEdit, Optional ByVal indexType As FrameWork.Com.LawPartType = FrameWork.Com.LawPartType.NULL, Optional ByVal styleType As FrameWork.Com.ContextStyleType = FrameWork.Com.ContextStyleType.ANY) As Boolean

    Function addContents(ByRef HwpCtl As FrameWork.HwpControl.LEHwpEdit, inText As String, Optional ByVal styleType As FrameWork.Com.ContextStyleType = FrameWork.Com.ContextStyleType.ANY) As Boolean

    Function getErrorDetector() As ErrorDetector

End Interface
