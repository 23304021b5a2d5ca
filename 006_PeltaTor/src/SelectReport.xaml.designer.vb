Partial Class SelectReport
   Inherits System.Windows.Window

   'メイン Grid。
   Friend WithEvents Grid1 As System.Windows.Controls.Grid

   'ページ選択(ヘッダー)Grid。
   Friend WithEvents Header As System.Windows.Controls.Grid
   Friend WithEvents GridSplitter1 As System.Windows.Controls.GridSplitter
   Friend WithEvents btnFirst As System.Windows.Controls.Button
   Friend WithEvents btnLast As System.Windows.Controls.Button
   Friend WithEvents lblPageCount As System.Windows.Controls.Label

   'アクション(フッダー)Grid。
   Friend WithEvents Footer As System.Windows.Controls.Grid
   Friend WithEvents btnDecide As System.Windows.Controls.Button
   Friend WithEvents btnCancel As System.Windows.Controls.Button

   'ボディー(ViewPort)。リストと設定を表示する。
   Friend WithEvents Body As System.Windows.Controls.Grid
   Friend WithEvents dgReportList As System.Windows.Controls.DataGrid
   Friend WithEvents gbConfig As System.Windows.Controls.GroupBox
   Friend WithEvents GridSplitter2 As System.Windows.Controls.GridSplitter
   Friend WithEvents lblPrintRange As System.Windows.Controls.Label
   Friend WithEvents txtPrintPageFrom As System.Windows.Controls.TextBox
   Friend WithEvents txtPrintPageTo As System.Windows.Controls.TextBox
   Friend WithEvents lblPrintRangeSeparetor1 As System.Windows.Controls.Label
   Friend WithEvents GridSplitter3 As System.Windows.Controls.GridSplitter
   Friend WithEvents lblLabelStartPosition As System.Windows.Controls.Label
   Friend WithEvents lblAdressKbn As System.Windows.Controls.Label
   Friend WithEvents lblPrintDestination As System.Windows.Controls.Label
   Friend WithEvents ckbPrintPriview As System.Windows.Controls.CheckBox
   Friend WithEvents ckbDuplication As System.Windows.Controls.CheckBox
   Friend WithEvents ckbFaxPrint As System.Windows.Controls.CheckBox
   Friend WithEvents ckbIsDefaultOption As System.Windows.Controls.CheckBox
End Class
