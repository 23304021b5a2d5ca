' Only while OrderDetail's own files are out of the build: CommonClass.GetOrderDetailWindow names the
' window. Pending.Orders.props compiles this file; delete it with that file.
Partial Class OrderDetail
  Inherits System.Windows.Window
End Class
