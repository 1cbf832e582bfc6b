Imports LawEditor.Biz.Structure.View
Imports LawEditor.FrameWork.Com

''' <summary>
''' Table and Image take different numbers than in RowType, so map by name.
''' </summary>
Public Enum AttachPartType
    Complex '복합문
    LTable '표
    Image '그림
    Calculation '산식
End Enum
