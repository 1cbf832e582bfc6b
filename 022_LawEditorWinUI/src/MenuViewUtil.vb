''' <summary>
''' Contract pairing a menu view setup method with a readable and writable main data work type.
''' </summary>
Public Interface MenuViewUtil
    Sub SetMenuView()
    Property MainDataWorkType() As FrameWork.Com.LawMainDataWorkType
End Interface
