Partial Class uTitleSearchNSave
    Inherits System.Windows.Forms.UserControl

End Class
