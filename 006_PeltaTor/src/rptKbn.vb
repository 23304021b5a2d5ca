Imports Tortevex.Tsuhan.Data

''' <summary>
''' The REPORT numbers that rptList prints (PreviewForm opens rptList for 4 to 8).
''' </summary>
Friend Enum rptKbn As Short
  OrderList = Report.ReportNo.CHUMON_LIST_NO
  ShippingList = Report.ReportNo.SYUKKA_LIST_NO
  ReceiveList = Report.ReportNo.NYUKIN_LIST_NO
  ShippingPlanList = Report.ReportNo.SYUKKAYOTEI_LIST_NO
  UnpaidList = Report.ReportNo.MINYUKIN_LIST_NO
End Enum
