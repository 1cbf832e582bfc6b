Partial Class uSubCheckSpaces
    Inherits DevExpress.XtraEditors.XtraUserControl

End Class
