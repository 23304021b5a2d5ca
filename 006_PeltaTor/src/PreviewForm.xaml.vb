' Previews a report in an ActiveReports WPF viewer and prints it, and separately reads the
' paper-tray and paper-size lists of a Windows printer driver. PreviewForm is given either a
' database Report row with a print option, or a ready SectionReport for extra reports, through its
' setters before the window is shown. On Loaded it reroutes the viewer's own print button, picks a
' report class from the report number, applies the stored printer, paper, tray, margins,
' orientation and optional command-line font, runs the report and loads the document. After the
' settings dialog closes, the row is reloaded and the report is rebuilt. PrinterAttr calls
' winspool's DeviceCapabilities twice per item, once for a count and once into an unmanaged
' buffer, and exposes the results as four lists.
Option Explicit On
Option Strict On

Imports GrapeCity
Imports GrapeCity.ActiveReports

Imports Tortevex.Tsuhan
Imports Tortevex.Tsuhan.Data
Imports Tortevex.Tsuhan.Common
Imports System.Drawing.Printing
Imports GrapeCity.ActiveReports.Document
Imports GrapeCity.ActiveReports.Printing
Imports System.Runtime.InteropServices
Imports System.Windows

Partial Public Class PreviewForm
  Inherits System.Windows.Window
#Disable Warning IDE1006 ' 命名スタイル
  ''' <summary>
  ''' Passed on to every report class and to the settings dialog.
  ''' </summary>
  Private _db As Database = Nothing
  ''' <summary>
  ''' Read once on Loaded to decide whether the settings button may be used.
  ''' </summary>
  Private _loginInfo As LoginInfo = Nothing
#Enable Warning IDE1006 ' 命名スタイル

  ''' <summary>
  ''' Captured in the constructor after InitializeComponent, so it holds the XAML title;
  ''' SetWindowTitle always builds from it, and repeated redisplays do not stack document names.
  ''' </summary>
  Private originalTitle As String = String.Empty

  ''' <summary>
  ''' Holds the printer, paper, margin and orientation settings and the report number. Unless
  ''' isExtraReport is set, this must be assigned before Loaded, because DisplayReport and
  ''' SetPrinterInfo read it.
  ''' </summary>
  Private dbRep As Report = Nothing
  Private printOption As SelectReport.PrintOption = Nothing

  ''' <summary>
  ''' Reloads the row before keeping it, so the preview starts from the currently stored settings
  ''' rather than whatever the caller last read.
  ''' </summary>
  Public Sub SetterReport(ByRef rep As Report)
    rep.Reload()
    dbRep = rep
  End Sub

  Public Sub SetterPrintOption(ByRef opt As SelectReport.PrintOption)
    printOption = opt
  End Sub

  ''' <summary>
  ''' When True, the preview shows _rpt as given. Printer settings are not applied, the settings
  ''' button is hidden, and printing skips the record-keeping that follows.
  ''' </summary>
  Public Property isExtraReport As Boolean = False

  Private _rpt As SectionReport = Nothing
  ''' <summary>
  ''' Used for extra reports only; the report is shown with its own page settings, and only the font
  ''' option is applied.
  ''' </summary>
  Public Sub SetterReport(ByRef rpt As SectionReport)
    _rpt = rpt
  End Sub

  ' <summary>
  ' 新規オブジェクトの初期化
  ' </summary>
  ' <remarks>
  ' </remarks>
  Public Sub New(ByRef db As Database, ByRef logInfo As LoginInfo)
    InitializeComponent()
    _db = db
    _loginInfo = logInfo
    originalTitle = Me.Title
  End Sub

  ''' <summary>
  ''' ロード完了時のイベント
  ''' </summary>
  ''' <param name="sender">イベント発生元</param>
  ''' <param name="e">イベントデータ</param>
  Private Sub PreviewForm_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
    ' Runs here rather than in the constructor so the viewer's template parts can be found by
    ' name.
    AddHandlerPrintButton()

    DisplayReport()

    If isExtraReport Then
      btnSetting.Visibility = Visibility.Collapsed
    End If

    ' NO_ACCESS and ReadOnly users can still preview and print but cannot open the print settings.
    Select Case _loginInfo.Permission
      Case LoginInfo.LOGIN_PERMISSION.NO_ACCESS, LoginInfo.LOGIN_PERMISSION.ReadOnly
        btnSetting.IsEnabled = False
    End Select
  End Sub

  ''' <summary>
  ''' Maps the stored report number to its report class. Several numbers can share one class; for
  ''' example, 44, 45 and 46 all use rptUriage and rely on the passed Report row to tell them apart.
  ''' A number with no case here loads nothing into the viewer.
  ''' </summary>
  Private Sub DisplayReport()
    If isExtraReport Then
      DisplayReport(_rpt)
    Else
      Select Case dbRep.Report_no
        Case 4, 5, 6, 7, 8
          Dim rpt As New rptList(_db)
          rpt.SetterReport(dbRep)
          rpt.SetterPrintOption(printOption)
          DisplayReport(CType(rpt, SectionReport))
        Case 38
          Dim rpt As New rptTELDARASeikyu(_db)
          rpt.SetterReport(dbRep)
          rpt.SetterPrintOption(printOption)
          DisplayReport(CType(rpt, SectionReport))
        Case 27
          Dim rpt As New rptMousikomi(_db)
          rpt.SetterReport(dbRep)
          rpt.SetterPrintOption(printOption)
          DisplayReport(CType(rpt, SectionReport))
        Case 0
          Dim rpt As New rptNouhin(_db)
          rpt.SetterReport(dbRep)
          rpt.SetterPrintOption(printOption)
          DisplayReport(CType(rpt, SectionReport))
        Case 35
          Dim rpt As New rptItemList(_db)
          rpt.SetterReport(dbRep)
          rpt.SetterPrintOption(printOption)
          DisplayReport(CType(rpt, SectionReport))
        Case 44, 45, 46
          Dim rpt As New rptUriage(_db)
          rpt.SetterReport(dbRep)
          rpt.SetterPrintOption(printOption)
          DisplayReport(CType(rpt, SectionReport))
        Case 22
          Dim rpt As New rptLabel12(_db)
          rpt.SetterReport(dbRep)
          rpt.SetterPrintOption(printOption)
          DisplayReport(CType(rpt, SectionReport))
        Case 23
          Dim rpt As New rptLabel12_Mikomi(_db)
          rpt.SetterReport(dbRep)
          rpt.SetterPrintOption(printOption)
          DisplayReport(CType(rpt, SectionReport))
        Case 54, 55
          Dim rpt As New rptPickingListSyuYmd(_db)
          rpt.SetterReport(dbRep)
          rpt.SetterPrintOption(printOption)
          DisplayReport(CType(rpt, SectionReport))
        Case 1
          Dim rpt As New rptYubinFurikae(_db)
          rpt.SetterReport(dbRep)
          rpt.SetterPrintOption(printOption)
          DisplayReport(CType(rpt, SectionReport))

        Case 56
          Dim rpt As New rptNouhinInvoice(_db)
          rpt.SetterReport(dbRep)
          rpt.SetterPrintOption(printOption)
          DisplayReport(CType(rpt, SectionReport))

        Case 57
          Dim rpt As New rptTELDARASeikyuInvoice(_db)
          rpt.SetterReport(dbRep)
          rpt.SetterPrintOption(printOption)
          DisplayReport(CType(rpt, SectionReport))
      End Select
    End If
    viewer.Zoom = -2.0F
  End Sub

  ''' <summary>
  ''' The order matters: page and font settings are applied before Run builds the pages, because the
  ''' generated document is laid out with those settings. Only then is it handed to the viewer.
  ''' </summary>
  Private Sub DisplayReport(ByRef rpt As SectionReport)
    SetPrinterInfo(rpt)
    SetFontName(rpt)
    rpt.Run(True)
    viewer.LoadDocument(rpt.Document)
    SetWindowTitle(rpt.Document.Name)
  End Sub

  Private Sub SetWindowTitle(documentName As String)
    Me.Title = originalTitle & " [" & documentName & "]"
  End Sub

  ''' <summary>
  ''' ShowDialog blocks until the dialog closes. The row is then reloaded so any saved changes are
  ''' picked up, and the whole report is rebuilt and run again.
  ''' </summary>
  Private Sub btnSetting_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnSetting.Click
    Dim winSetting As New SettingPrint(_db)
    winSetting.ReportNo = dbRep.Report_no

    winSetting.Owner = Me
    winSetting.ShowDialog()

    dbRep.Reload()
    DisplayReport()
  End Sub

  Private Sub btnQuit_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnQuit.Click
    Close()
  End Sub

  ''' <summary>
  ''' Marking the event handled stops the click from bubbling further once this handler has printed.
  ''' </summary>
  Private Sub btnPrint_Click(sender As System.Object, e As RoutedEventArgs) Handles btnPrint.Click
    e.Handled = True
    viewer.Print(True, True, False)
    ' Extra reports have no database row, so nothing is recorded for them.
    If isExtraReport Then
      Exit Sub
    End If

    InsertPrinted()

    ' Only the listed report numbers go on to UpdateDenno after the print record is inserted.
    Select Case dbRep.Report_no
      Case 2, 3, 16, 17, 18, 19, 20, 21, 25, 26, 40, 41, 42, 43, 47, 48, 49, 51, 52
        UpdateDenno()
    End Select
  End Sub

  ''' <summary>
  ''' Reaches into the viewer's control template for its built-in toolbar print button. Clearing its
  ''' Command stops the viewer's own print action, and the Click handler sends it through
  ''' btnPrint_Click, so both print buttons record the print the same way.
  ''' </summary>
  Private Sub AddHandlerPrintButton()
    Dim toolbarControl = DirectCast(viewer.Template.FindName("Toolbar", viewer), GrapeCity.ActiveReports.Viewer.Wpf.View.MainToolbar)

    Dim printButton = DirectCast(toolbarControl.Template.FindName("PrintButton", toolbarControl), System.Windows.Controls.Button)

    printButton.Command = Nothing
    AddHandler printButton.Click, AddressOf Me.btnPrint_Click
  End Sub

  ''' <summary>
  ''' The print button stays disabled until the viewer reports that a document has finished loading.
  ''' </summary>
  Private Sub viewer_LoadCompleted(sender As Object, e As EventArgs) Handles viewer.LoadCompleted
    btnPrint.IsEnabled = True
  End Sub

  '<summary>
  'プリンタの用紙設定を指定する。
  '</summary>
  '<remarks>
  '印刷に備えて、事前にプリンタの用紙設定を行う。製品ほどの
  '汎用性はないが、ざっと次の項目について指定を行える。
  '   プリンタ名
  '   用紙サイズ + 用紙トレイ
  '   左余白
  '   右余白
  '   上余白
  '   下余白
  '   印刷の向き（縦、横）
  '</remarks>
  Private Sub SetPrinterInfo(ByRef rpt As SectionReport)
    ' Extra reports keep the page settings defined in the report itself.
    If isExtraReport Then
      Exit Sub
    End If

    ' プリンタ
    Dim selectPrinter As Boolean = False
    ' The stored printer name is matched case-insensitively against installed printers. If it is
    ' empty or not installed, the printer, paper and tray are left untouched, but margins and
    ' orientation below are still applied.
    If Not String.IsNullOrEmpty(dbRep.Device_name) Then
      For Each installed In PrinterSettings.InstalledPrinters
        If String.Compare(dbRep.Device_name, CStr(installed), True) = 0 Then
          selectPrinter = True
          Exit For
        End If
      Next
    End If

    If (Not String.IsNullOrEmpty(dbRep.Device_name)) AndAlso selectPrinter Then
      rpt.Document.Printer.PrinterName = dbRep.Device_name
      CType(rpt.Document.Printer, PrintDocument).PrinterSettings.PrinterName = dbRep.Device_name

      ' 用紙
      rpt.PageSettings.DefaultPaperSize = False
      rpt.PageSettings.DefaultPaperSource = False

      Dim selectPaper As Boolean = False
      ' A stored paper name takes priority and is matched exactly, case-sensitively, against the
      ' driver's paper names. Without a name, the numeric Paper_size is compared with each
      ' PaperKind value.
      If Not String.IsNullOrEmpty(dbRep.Paper_size_name) Then
        For Each paperSize As PaperSize In (CType(rpt.Document.Printer, PrintDocument)).PrinterSettings.PaperSizes
          If String.Compare(paperSize.PaperName, dbRep.Paper_size_name) = 0 Then
            rpt.Document.Printer.PaperKind = paperSize.Kind
            rpt.PageSettings.PaperKind = paperSize.Kind
            rpt.PageSettings.PaperName = paperSize.PaperName
            selectPaper = True
            Exit For
          End If
        Next
      Else
        For Each paperSize As PaperSize In (CType(rpt.Document.Printer, PrintDocument)).PrinterSettings.PaperSizes
          If CShort(paperSize.Kind) = dbRep.Paper_size Then
            rpt.Document.Printer.PaperKind = paperSize.Kind
            rpt.PageSettings.PaperKind = paperSize.Kind
            selectPaper = True
            Exit For
          End If
        Next
      End If

      ' If a name was stored but the driver does not list it, the name is kept with a Custom kind.
      ' If no name was stored, DefaultPaperSize is switched back on, even after a kind match.
      If (Not selectPaper) AndAlso (Not String.IsNullOrEmpty(dbRep.Paper_size_name)) Then
        rpt.Document.Printer.PaperKind = PaperKind.Custom
        rpt.PageSettings.PaperName = dbRep.Paper_size_name
      ElseIf String.IsNullOrEmpty(dbRep.Paper_size_name) Then
        rpt.PageSettings.DefaultPaperSize = True
      End If

      ' トレイ
      Dim selectTray As Boolean = False
      ' Tray selection follows the same pattern as paper: an exact name match first, otherwise the
      ' numeric Paper_bin against PaperSourceKind values.
      If Not String.IsNullOrEmpty(dbRep.Paper_bin_name) Then
        For Each pbin As PaperSource In (CType(rpt.Document.Printer, PrintDocument)).PrinterSettings.PaperSources
          If String.Compare(pbin.SourceName, dbRep.Paper_bin_name) = 0 Then
            rpt.PageSettings.PaperSource = pbin.Kind
            rpt.PageSettings.PaperSourceName = dbRep.Paper_bin_name
            selectTray = True
            Exit For
          End If
        Next
      Else
        For Each pbin As PaperSource In (CType(rpt.Document.Printer, PrintDocument)).PrinterSettings.PaperSources
          If CShort(pbin.Kind) = dbRep.Paper_bin Then
            rpt.PageSettings.PaperSource = pbin.Kind
            selectTray = True
            Exit For
          End If
        Next
      End If

      ' An unknown stored tray name becomes a Custom source with that name. With no name stored,
      ' the printer's default source is used again.
      If Not selectTray AndAlso Not String.IsNullOrEmpty(dbRep.Paper_bin_name) Then
        rpt.PageSettings.PaperSource = PaperSourceKind.Custom
        rpt.PageSettings.PaperSourceName = dbRep.Paper_bin_name
      ElseIf String.IsNullOrEmpty(dbRep.Paper_bin_name) Then
        rpt.PageSettings.DefaultPaperSource = True
      End If
    End If

    ' 余白
    rpt.PageSettings.Margins.Left = SectionReport.CmToInch(dbRep.Margin_left / 100.0F)
    ' Stored margins are hundredths of a centimetre. For example, Margin_right 150 becomes 1.5 cm
    ' before conversion to inches.
    rpt.PageSettings.Margins.Right = SectionReport.CmToInch(dbRep.Margin_right / 100.0F)
    rpt.PageSettings.Margins.Top = SectionReport.CmToInch(dbRep.Margin_top / 100.0F)
    ' A bottom margin above 10 is used as stored (for example, 250 gives 2.5 cm), and 0 gives no
    ' margin. Any other value, such as 5 or a negative number, is replaced by 1 cm.
    If (10 < dbRep.Margin_bottom) Then
      rpt.PageSettings.Margins.Bottom = SectionReport.CmToInch(dbRep.Margin_bottom / 100.0F)
    ElseIf (dbRep.Margin_bottom = 0) Then
      rpt.PageSettings.Margins.Bottom = 0
    Else
      rpt.PageSettings.Margins.Bottom = SectionReport.CmToInch(1)
    End If

    '' 印刷の向き（縦/横）
    If dbRep.Orientation = 2 Then
      rpt.PageSettings.Orientation = Section.PageOrientation.Landscape
    Else
      rpt.PageSettings.Orientation = Section.PageOrientation.Portrait
    End If
  End Sub

  Private Sub UpdateDenno()

    Return

  End Sub

  ''' <summary>
  ''' Reads a "-ff" option from the command line; if it appears more than once, the last one wins.
  ''' For example, "-ffmincho" leaves "mincho", which maps to "ＭＳ 明朝". The keyword comparison is
  ''' case-sensitive, and an unknown keyword leaves the report unchanged.
  ''' </summary>
  Private Sub SetFontName(ByRef rpt As SectionReport)
    Try
      ' コマンド引数によるフォントオプションの検査と値の準備
      Dim fontshortname As String = String.Empty
      For Each arg In Environment.GetCommandLineArgs()
        If arg.StartsWith("-ff") Then
          fontshortname = arg.Substring("-ff".Length)
        End If
      Next

      If String.IsNullOrEmpty(fontshortname) Then
        Exit Sub
      ElseIf String.Compare(fontshortname, "gothic") = 0 Then
        fontshortname = "ＭＳ ゴシック"
      ElseIf String.Compare(fontshortname, "mincho") = 0 Then
        fontshortname = "ＭＳ 明朝"
      ElseIf String.Compare(fontshortname, "yugothic") = 0 Then
        fontshortname = "游ゴシック"
      ElseIf String.Compare(fontshortname, "yumincho") = 0 Then
        fontshortname = "游明朝"
      ElseIf String.Compare(fontshortname, "meiriyo") = 0 Then
        fontshortname = "メイリオ"
      Else
        Exit Sub
      End If

      ' レポート内部へのフォント割り当て
      Dim tb As SectionReportModel.TextBox = Nothing
      Dim lbl As SectionReportModel.Label = Nothing
      ' Only the typeface changes; size, style and unit are copied from each control's existing
      ' font. Controls other than TextBox and Label keep their fonts. Any exception ends the scan
      ' silently, and controls already changed keep the new font.
      For Each sct As SectionReportModel.Section In rpt.Sections
        For Each ctl As SectionReportModel.ARControl In sct.Controls
          If TypeOf ctl Is SectionReportModel.TextBox Then
            tb = DirectCast(ctl, SectionReportModel.TextBox)
            tb.Font = New System.Drawing.Font(fontshortname, tb.Font.Size, tb.Font.Style, tb.Font.Unit)
          ElseIf TypeOf ctl Is SectionReportModel.Label Then
            lbl = DirectCast(ctl, SectionReportModel.Label)
            lbl.Font = New System.Drawing.Font(fontshortname, lbl.Font.Size, lbl.Font.Style, lbl.Font.Unit)
          End If
        Next
      Next
    Catch
      '' nop
    End Try
  End Sub
End Class

''' <summary>
''' Collects the tray numbers and names and the paper-size numbers and names of one printer when
''' constructed. A failed driver query raises an exception from the constructor.
''' </summary>
Friend Class PrinterAttr
  Const GET_ERROR_MSG = "プリンタ情報を取得できませんでした。"

#Region "DeviceCapabilities Constants"
  '''  #define DC_PAPERS           2 /* Win16 */
  ''' *    << DC_PAPERSを利用する場合は、_paperSizeNoにも値が設定されるため注意 >>
  '''  Windows SDKのWinspool.h に定義あり
  '''  pOutputには、ポインタ（vrパラメータ）を渡す
  '''  出力形式は、vr（Int16）
  Const DC_PAPERS As Short = 2
  ''' <summary>
  ''' DC_BINS returns 2-byte bin numbers, DC_BINNAMES returns names in 24-character slots, and
  ''' DC_PAPERNAMES returns names in 64-character slots, matching the buffer sizes used below.
  ''' </summary>
  Const DC_BINS As Short = 6
  Const DC_BINNAMES As Short = 12
  Const DC_PAPERNAMES As Short = 16
#End Region

#Region "プライベート変数宣言"
  ''' <summary>
  ''' Each list is filled in the order the driver returns its entries, so the number and name lists
  ''' for bins, and likewise for paper sizes, are read side by side by index.
  ''' </summary>
  Private _paperBinNo As ArrayList = Nothing
  Private _paperBinName As ArrayList = Nothing
  Private _paperSizeNo As ArrayList = Nothing
  Private _paperSizeName As ArrayList = Nothing
#End Region

#Region "公開プロパティ宣言"
  Public ReadOnly Property PaperBinNo As ArrayList
    Get
      Return _paperBinNo
    End Get
  End Property

  Public ReadOnly Property PaperBinName As ArrayList
    Get
      Return _paperBinName
    End Get
  End Property

  Public ReadOnly Property PaperSizeNo As ArrayList
    Get
      Return _paperSizeNo
    End Get
  End Property

  Public ReadOnly Property PaperSizeName As ArrayList
    Get
      Return _paperSizeName
    End Get
  End Property
#End Region

#Region "コンストラクタ"
  Public Sub New(printerName As String)
    _paperBinNo = New ArrayList
    _paperBinName = New ArrayList
    _paperSizeNo = New ArrayList
    _paperSizeName = New ArrayList

    ' プリンタ情報取得
    GetPaperBins(printerName)
    GetPaperNames(printerName)
  End Sub
#End Region

#Region "プライベートメソッド宣言"
  ''' <summary>
  ''' Each query runs twice: the first call, with a zero output pointer, returns only the entry
  ''' count, and the second writes that many entries into a buffer of count times entry size. The
  ''' printer name and port are reset before every call, so each call receives the same arguments.
  ''' </summary>
  Private Sub GetPaperBins(printerName As String)
    ' 用紙トレイの情報を取得
    Dim workPrinterName = printerName
    Dim ptr As IntPtr
    Dim cnt As Integer
    Dim i As Integer
    Dim lpszPort As String = Nothing

    ' プリンタ用紙トレイNoの取得
    cnt = DeviceCapabilities(printerName, lpszPort, DC_BINS, IntPtr.Zero, IntPtr.Zero)

    ' 配列にデータを追加
    ptr = Marshal.AllocHGlobal(cnt * 2)
    printerName = workPrinterName
    lpszPort = Nothing
    cnt = DeviceCapabilities(printerName, lpszPort, DC_BINS, ptr, IntPtr.Zero)
    ' 取得できなかった場合はエラー終了
    If cnt < 0 Then
      Throw New Exception(GET_ERROR_MSG)
    End If
    For i = 0 To cnt - 1
      ' Each bin number occupies 2 bytes, so entry i starts at offset i * 2. For example, the
      ' third entry is read at byte 4.
      _paperBinNo.Add(Marshal.ReadInt16(ptr + i * 2))
    Next
    Marshal.FreeHGlobal(ptr)

    ' プリンタ用紙トレイ名の取得
    printerName = workPrinterName
    lpszPort = Nothing
    cnt = DeviceCapabilities(printerName, lpszPort, DC_BINNAMES, IntPtr.Zero, IntPtr.Zero)

    ' 配列にデータを追加
    ptr = Marshal.AllocHGlobal(cnt * 24)
    printerName = workPrinterName
    lpszPort = Nothing
    cnt = DeviceCapabilities(printerName, lpszPort, DC_BINNAMES, ptr, IntPtr.Zero)
    ' 取得できなかった場合はエラー終了
    If cnt < 0 Then
      Throw New Exception(GET_ERROR_MSG)
    End If
    For i = 0 To cnt - 1
      ' Each name is read as an ANSI string from the start of its 24-byte slot, up to its
      ' terminating zero.
      _paperBinName.Add(Marshal.PtrToStringAnsi(ptr + i * 24))
    Next
    Marshal.FreeHGlobal(ptr)
  End Sub

  ''' <summary>
  ''' Follows the same count-then-fill pattern as GetPaperBins, with 2-byte paper numbers and
  ''' 64-byte name slots.
  ''' </summary>
  Private Sub GetPaperNames(printerName As String)
    ' 用紙サイズの情報を取得
    ' プリンタ用紙サイズNoの取得
    Dim workPrinterName = printerName
    Dim ptr As IntPtr
    Dim cnt As Integer
    Dim i As Integer
    Dim lpszPort As String = Nothing

    cnt = DeviceCapabilities(printerName, lpszPort, DC_PAPERS, IntPtr.Zero, IntPtr.Zero)

    ' 配列にデータを追加
    ptr = Marshal.AllocHGlobal(cnt * 2)
    printerName = workPrinterName
    lpszPort = Nothing
    cnt = DeviceCapabilities(printerName, lpszPort, DC_PAPERS, ptr, IntPtr.Zero)

    ' 取得できなかった場合はエラー終了
    If cnt < 0 Then
      Throw New Exception(GET_ERROR_MSG)
    End If

    For i = 0 To cnt - 1
      _paperSizeNo.Add(Marshal.ReadInt16(ptr + i * 2))
    Next
    Marshal.FreeHGlobal(ptr)

    ' プリンタ用紙サイズ名の取得
    printerName = workPrinterName
    lpszPort = Nothing
    cnt = DeviceCapabilities(printerName, lpszPort, DC_PAPERNAMES, IntPtr.Zero, IntPtr.Zero)

    ' 配列にデータを追加
    ptr = Marshal.AllocHGlobal(cnt * 64)
    printerName = workPrinterName
    lpszPort = Nothing
    cnt = DeviceCapabilities(printerName, lpszPort, DC_PAPERNAMES, ptr, IntPtr.Zero)
    ' 取得できなかった場合はエラー終了
    If cnt < 0 Then
      Throw New Exception(GET_ERROR_MSG)
    End If
    For i = 0 To cnt - 1
      _paperSizeName.Add(Marshal.PtrToStringAnsi(ptr + i * 64))
    Next
    Marshal.FreeHGlobal(ptr)
  End Sub

#End Region

#Region "erWin宣言"
  ''' <summary>
  ''' The ANSI entry point is declared, so the String arguments are passed as ANSI and the returned
  ''' names are read with PtrToStringAnsi. The return value is the entry count, and a negative value
  ''' is treated as failure above.
  ''' </summary>
  Private Declare Function DeviceCapabilities Lib "winspool.drv" Alias "DeviceCapabilitiesA" (
  ByVal pDevice As String,
  ByVal pPort As String,
  ByVal fwCapability As Short,
  ByVal pOutput As IntPtr,
  ByVal pDevMode As IntPtr) As Integer
#End Region

End Class
