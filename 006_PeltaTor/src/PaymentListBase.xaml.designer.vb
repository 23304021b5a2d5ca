Partial Public Class PaymentListBase
    Inherits System.Windows.Window

    Friend WithEvents optBasePrompt As System.Windows.Controls.RadioButton
    Friend WithEvents optBaseSettle As System.Windows.Controls.RadioButton
    Friend WithEvents btnQuit As System.Windows.Controls.Button
    Friend WithEvents btnUpdate As System.Windows.Controls.Button

End Class
