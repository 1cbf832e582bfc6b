Imports LawEditor.FrameWork.HwpControl
Imports LawEditor.FrameWork.Com
Imports LawEditor.Biz.Structure.View


''' <summary>
''' Values run 0 to 3 in declaration order, so reordering changes stored numbers.
''' </summary>
Public Enum RowType
    ComplexSentense '복합문
    Image '그림
    Table '표
    Calculation '산식
End Enum
