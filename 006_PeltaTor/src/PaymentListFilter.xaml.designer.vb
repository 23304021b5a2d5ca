Partial Public Class PaymentListFilter
    Inherits System.Windows.Window

    Friend WithEvents cboPayment As System.Windows.Controls.ComboBox
    Friend WithEvents btnQuit As System.Windows.Controls.Button
    Friend WithEvents btnUpdate As System.Windows.Controls.Button

End Class
