''' <summary>
''' One ministry tile in the ministry list: its name with its code in small print; a click picks it.
''' </summary>
Public Class uDeptItem
    Inherits UserControl

    ''' <summary>
    ''' SelectedList passes the tile's Text (the name), not its code.
    ''' </summary>
    Public Event SelectedList(ByVal strOrgNm As String)
    ''' <summary>
    ''' This is raised for every key except Enter and Space, with the key code passed as an Integer.
    ''' </summary>
    Public Event UDeptItemKeyUp(ByVal Key As Integer)

    Private _selected As Boolean
    Private _textSubCode As String = ""

    ''' <summary>
    ''' These colours apply only when the tile is not selected; a selected tile always uses
    ''' LightSteelBlue behind black text.
    ''' </summary>
    Public Property ColorBackGround As Color = Color.White
    Public Property ColorText As Color = Color.Black
    Public Property TextShadowColor As Color = Color.Transparent
    Public Property FontSize As Single = 9
    Public Property FontSizeSubCode As Single = 8
    Public Property PositionMin As Integer
    Public Property PositionMax As Integer

    Public Sub New()
        ' The tile is owner-drawn over its whole area, so double buffering avoids flicker.
        ' ResizeRedraw repaints it when resized, and Selectable lets it take focus for key events.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
        Me.Cursor = Cursors.Hand
    End Sub

    Public Property TextSubCode As String
        Get
            Return _textSubCode
        End Get
        Set(ByVal value As String)
            ' Nothing is stored as "", so painting always has a string.
            _textSubCode = If(value, "")
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' The base UserControl hides Text from the designer, and this attribute shows it again.
    ''' </summary>
    <System.ComponentModel.Browsable(True)>
    Public Overrides Property Text As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            MyBase.Text = value
            ' Each setter invalidates because every change shows only through OnPaint.
            Invalidate()
        End Set
    End Property

    ''' <summary>The picked tile is drawn in bold on a stronger colour.</summary>
    Public Property Selected As Boolean
        Get
            Return _selected
        End Get
        Set(ByVal value As Boolean)
            _selected = value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        Using back As New SolidBrush(If(_selected, Color.LightSteelBlue, ColorBackGround))
            g.FillRectangle(back, ClientRectangle)
        End Using
        ' Using Width - 1 and Height - 1 keeps the right and bottom edges of the border inside the
        ' client area.
        g.DrawRectangle(Pens.Silver, 0, 0, Width - 1, Height - 1)
        Using nameFont As New Font(Me.Font.FontFamily, FontSize, If(_selected, FontStyle.Bold, FontStyle.Regular)),
              codeFont As New Font(Me.Font.FontFamily, FontSizeSubCode)
            ' The name box is inset 4 px left and right and 2 px top and bottom; for example, a
            ' 100×30 tile gives a 92×26 box at (4,2).
            Dim nameBox As New Rectangle(4, 2, Width - 8, Height - 4)
            If TextShadowColor <> Color.Transparent Then
                ' The shadow is drawn first, one pixel right and down, so the name is then painted
                ' over it.
                TextRenderer.DrawText(g, Text, nameFont, New Rectangle(5, 3, Width - 8, Height - 4), TextShadowColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
            End If
            TextRenderer.DrawText(g, Text, nameFont, nameBox, If(_selected, Color.Black, ColorText), TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
            ' The code uses the same box aligned bottom-right, so it sits in the lower right
            ' corner and can overlap a long name.
            TextRenderer.DrawText(g, _textSubCode, codeFont, nameBox, Color.DimGray, TextFormatFlags.Bottom Or TextFormatFlags.Right)
        End Using
    End Sub

    Protected Overrides Sub OnClick(ByVal e As EventArgs)
        MyBase.OnClick(e)
        ' Focus is taken so later key presses reach OnKeyUp. The tile only ever sets its own
        ' Selected to True here and never clears it.
        Me.Focus()
        Selected = True
        RaiseEvent SelectedList(Text)
    End Sub

    Protected Overrides Sub OnKeyUp(ByVal e As KeyEventArgs)
        MyBase.OnKeyUp(e)
        If e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Space Then
            ' Enter and Space act as a click, so picking by keyboard also marks the tile and
            ' raises SelectedList.
            OnClick(EventArgs.Empty)
        Else
            RaiseEvent UDeptItemKeyUp(e.KeyCode)
        End If
    End Sub

End Class
