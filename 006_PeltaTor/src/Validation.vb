Imports System.Windows.Controls

Namespace Validation

  ''' <summary>
  ''' CustomerDetail's billing telephone box (txtSTel).
  ''' </summary>
  Public Class SearchSeikyu
    Inherits TextBox
  End Class

  ''' <summary>
  ''' CustomerDetail's billing postal code box (txtSYubin).
  ''' </summary>
  Public Class SearchYubin
    Inherits TextBox
  End Class

End Namespace
