''' <summary>The component the designers place beside a form's controls for its default font; it is given no settings.</summary>
Public Class DefaultFontHelper
    Inherits System.ComponentModel.Component
End Class
