''' <summary>
''' Pairs an ID and an optional attached object with display text, and ToString returns Text's
''' backing field, so a combo box lists each item by its Text.
''' </summary>
Public Class ComboBoxData
    Property ID As String
    Property Text As String
    Property Data As Object
        Get
            Return Me._Data
        End Get
        Set(ByVal value As Object)
            Me._Data = value
        End Set
    End Property

    Private _Data As Object
    Sub New(ByVal ID As String, ByVal Text As String, Optional ByVal Data As Object = Nothing)
        Me.ID = ID
        Me.Text = Text
        Me.Data = Data
    End Sub

    Overrides Function ToString() As String
        Return Me._Text
    End Function
End Class
