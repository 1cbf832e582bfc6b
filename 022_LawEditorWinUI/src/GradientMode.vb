''' <summary>
''' Names five gradient directions: vertical and horizontal, each plain or centered, and diagonal.
''' </summary>
Public Enum GradientMode
    Vertical
    VerticalCenter
    Horizontal
    HorizontalCenter
    Diagonal
End Enum
