Partial Public Class PaymentListCycle
    Inherits System.Windows.Window

    Friend WithEvents txtCycle As System.Windows.Controls.TextBox
    Friend WithEvents btnUp As System.Windows.Controls.Button
    Friend WithEvents btnDown As System.Windows.Controls.Button
    Friend WithEvents btnQuit As System.Windows.Controls.Button
    Friend WithEvents btnUpdate As System.Windows.Controls.Button

End Class
