Partial Class frmMakeEfDatePop
    Inherits DevExpress.XtraEditors.XtraForm

    Private WithEvents cmb_dateType_B As DevExpress.XtraEditors.ComboBoxEdit
    Private WithEvents cmb_specDate_M_B As DevExpress.XtraEditors.ComboBoxEdit
    Private WithEvents cmb_specDate_D_B As DevExpress.XtraEditors.ComboBoxEdit
    Private WithEvents cmb_specDate_Y_B As DevExpress.XtraEditors.ComboBoxEdit
End Class
