Partial Class uCommandDetailSearch
    Inherits System.Windows.Forms.UserControl

End Class
