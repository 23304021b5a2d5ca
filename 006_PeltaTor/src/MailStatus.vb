''' <summary>
''' State of an order's mail button (OrderDetail): the values ChangeMailStatus shows as 未, 送 and 済.
''' </summary>
Friend Enum MailStatus As Integer
  None = 0
  Mail = 1
  ReserveMail = 2
End Enum
