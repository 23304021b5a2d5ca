' WPF dialog window that stands in for MessageBox.Show: every shared Show overload funnels into
' the six-argument one, which creates the window, sets owner, caption, text, button set, default
' result and icon, shows it modally and returns Result. Result plays two roles: before display it
' holds the default that decides which created button gets keyboard focus, and a button click
' overwrites it just before closing. On SourceInitialized the close command in the system menu is
' greyed through user32 and WindowScale is applied; on Loaded a shell stock icon is fetched and
' the buttons are created. If the window closes without a button click, Show returns the default
' result unchanged.
Imports System.Runtime.InteropServices
Imports System.Windows
Imports System.Windows.Controls

Public Class MessageBoxEx
    ''' <summary>
    ''' Shell stock icon identifiers passed to SHGetStockIconInfo; only these four are selected by
    ''' SetupButtonImage.
    ''' </summary>
    Private Enum StockIconId As UInteger
        SIID_HELP = 23
        SIID_WARNING = 78
        SIID_INFO = 79
        SIID_ERROR = 80
    End Enum

    ''' <summary>
    ''' Flags combined with Or for SHGetStockIconInfo; GetStockIconById always adds Handle so the
    ''' call fills hIcon.
    ''' </summary>
    <Flags()> _
    Private Enum StockIconFlags As UInteger
        Large = &H0
        Small = &H1
        ShellSize = &H4
        Handle = &H100
        SystemIndex = &H4000
        LinkOverlay = &H8000
        Selected = &H10000
    End Enum

    ''' <summary>
    ''' Sequential Unicode layout must match the native structure the shell writes into; cbSize is
    ''' filled from Marshal.SizeOf before each call, and szPath is a fixed 260-character buffer.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
    Private Structure StockIconInfo
        Public cbSize As UInteger
        Public hIcon As IntPtr
        Public iSysImageIndex As Int32
        Public iIcon As Int32
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)>
        Public szPath As String
    End Structure

    ''' <summary>
    ''' Releases the icon handle once the bitmap has been copied from it.
    ''' </summary>
    Private Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Boolean

    ' SHGetStockIconInfo APIのprecompileディレクティブ
    Private Declare Sub SHGetStockIconInfo Lib "Shell32.dll" (
                                ByVal siid As StockIconId,
                                ByVal uFlags As StockIconFlags,
                                ByRef psii As StockIconInfo
                               )

    ' GetSystemMenu APIのprecompileディレクティブ
    <DllImport("user32.dll")>
    Private Shared Function GetSystemMenu(ByVal hWnd As IntPtr, ByVal bRevert As Boolean) As IntPtr
    End Function

    ' EnableMenuItem APIのprecompileディレクティブ
    <DllImport("user32.dll")>
    Private Shared Function EnableMenuItem(ByVal hMenu As IntPtr,
                                     ByVal wIDEnableItem As UInteger, ByVal wEnable As UInteger) As IntPtr
    End Function

    Private Const BUTTON_OK_NAME As String = "btnOK"
    Private Const BUTTON_CANCEL_NAME As String = "btnCancel"
    Private Const BUTTON_YES_NAME As String = "btnYes"
    Private Const BUTTON_NO_NAME As String = "btnNo"
    Private Const BUTTON_OK_TEXT As String = "O K"
    Private Const BUTTON_CANCEL_TEXT As String = "キャンセル"
    Private Const BUTTON_YES_TEXT As String = "はい"
    Private Const BUTTON_NO_TEXT As String = "いいえ"
    ''' <summary>
    ''' SC_CLOSE is the close command in the window's system menu; MF_BYCOMMAND and MF_GRAYED are
    ''' the flag values passed to EnableMenuItem.
    ''' </summary>
    Private Const SC_CLOSE As UInteger = &HF060
    Private Const MF_BYCOMMAND As UInteger = &H0
    Private Const MF_GRAYED As UInteger = &H1
    Private Const MF_ENABLED As UInteger = &H0

    Private _Button As MessageBoxButton
    Private _Result As MessageBoxResult
    Private _Image As MessageBoxImage

    Public Property Button As MessageBoxButton
        Get
            Return _Button
        End Get
        Set(ByVal value As MessageBoxButton)
            _Button = value
        End Set
    End Property
    ''' <summary>
    ''' Holds the default result until a button is clicked, then the clicked button's result.
    ''' </summary>
    Public Property Result As MessageBoxResult
        Get
            Return _Result
        End Get
        Set(ByVal value As MessageBoxResult)
            _Result = value
        End Set
    End Property
    Public Property Image As MessageBoxImage
        Get
            Return _Image
        End Get
        Set(ByVal value As MessageBoxImage)
            _Image = value
        End Set
    End Property
    ''' <summary>
    ''' Writes straight to the text block, so it must be set after InitializeComponent has created
    ''' txtMessage.
    ''' </summary>
    Public WriteOnly Property Message As String
        Set(ByVal value As String)
            txtMessage.Text = value
        End Set
    End Property

    ''' <summary>
    ''' These defaults are overwritten by Show before the window is displayed; txtMessage can only
    ''' be cleared after InitializeComponent creates it.
    ''' </summary>
    Public Sub New()
        Button = MessageBoxButton.OK
        Result = MessageBoxResult.None
        Image = MessageBoxImage.Asterisk

        InitializeComponent()
        txtMessage.Text = String.Empty

        ' Centring is queued on the dispatcher because Owner is assigned by Show only after the
        ' constructor returns. With an owner at Left 100 and ActualWidth 800 and a dialog 300
        ' wide, Left becomes 100 + (800 - 300) / 2 = 350; without an owner the window is centred
        ' on screen.
        Me.Dispatcher.BeginInvoke(Sub()
                                      If Me.Owner IsNot Nothing Then
                                          Me.WindowStartupLocation = Windows.WindowStartupLocation.Manual
                                          Me.Left = Me.Owner.Left + (Me.Owner.ActualWidth - Me.ActualWidth) / 2
                                          Me.Top = Me.Owner.Top + (Me.Owner.ActualHeight - Me.ActualHeight) / 2
                                      Else
                                          Me.WindowStartupLocation = Windows.WindowStartupLocation.CenterScreen
                                      End If
                                  End Sub, Windows.Threading.DispatcherPriority.Normal)
    End Sub

    ''' <summary>
    ''' The icon is set before the buttons are created; both read the properties Show assigned
    ''' before ShowDialog.
    ''' </summary>
    Private Sub MessageBoxEx_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        SetupButtonImage()
        SetupButton()
    End Sub

    ''' <summary>
    ''' Lets the borderless dialog be dragged by pressing the left button anywhere on it not handled
    ''' by a child control.
    ''' </summary>
    Protected Overrides Sub OnMouseLeftButtonDown(e As System.Windows.Input.MouseButtonEventArgs)
        MyBase.OnMouseLeftButtonDown(e)
        DragMove()
    End Sub

    Private Sub MessageBoxEx_SourceInitialized(sender As Object, e As System.EventArgs) Handles Me.SourceInitialized
        ' WindowsQA　閉じるボタンの有効化/無効化を参照すること。
        ' 閉じるボタンを消す為には"WS_SYSMENU"を見えなくすればいいのだが、WPFｺﾝﾄﾛｰﾙには
        ' そのプロパティがない為、APIコールにて対応する必要がある。

        Dim hWnd As IntPtr
        ' The window handle exists by SourceInitialized, so WindowInteropHelper can return it here
        ' for the menu calls.
        Dim hMenu As IntPtr
        Dim winHelp As System.Windows.Interop.WindowInteropHelper
        winHelp = New System.Windows.Interop.WindowInteropHelper(Me)
        hWnd = winHelp.Handle

        ' システムメニューのハンドル取得
        hMenu = GetSystemMenu(hWnd, False)
        If hMenu <> IntPtr.Zero Then
            ' 閉じるボタン無効化
            EnableMenuItem(hMenu, SC_CLOSE, MF_GRAYED)
        End If

        'Me.Loaded 時点では非同期処理のため反映されない→ SourceInitialized に呼ぶ
        WindowScale(Me)
    End Sub

    ''' <summary>
    ''' The first button created gets the left margin, which is OK for OK and OKCancel and Yes
    ''' otherwise; any other MessageBoxButton value creates no buttons.
    ''' </summary>
    Private Sub SetupButton()
        Select Case Button
            Case MessageBoxButton.OK
                Call CreateButton(BUTTON_OK_NAME, BUTTON_OK_TEXT, True)
            Case MessageBoxButton.OKCancel
                Call CreateButton(BUTTON_OK_NAME, BUTTON_OK_TEXT, True)
                Call CreateButton(BUTTON_CANCEL_NAME, BUTTON_CANCEL_TEXT, False)
            Case MessageBoxButton.YesNo
                Call CreateButton(BUTTON_YES_NAME, BUTTON_YES_TEXT, True)
                Call CreateButton(BUTTON_NO_NAME, BUTTON_NO_TEXT, False)
            Case MessageBoxButton.YesNoCancel
                Call CreateButton(BUTTON_YES_NAME, BUTTON_YES_TEXT, True)
                Call CreateButton(BUTTON_NO_NAME, BUTTON_NO_TEXT, False)
                Call CreateButton(BUTTON_CANCEL_NAME, BUTTON_CANCEL_TEXT, False)
        End Select
    End Sub

    ''' <summary>
    ''' The clicked button is identified by the Name CreateButton gave it and mapped to its result;
    ''' Close then ends ShowDialog so Show can return Result.
    ''' </summary>
    Private Sub button_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim tagetButton As Button = DirectCast(sender, Button)

        If String.Compare(tagetButton.Name, BUTTON_OK_NAME) = 0 Then
            Result = MessageBoxResult.OK
        ElseIf String.Compare(tagetButton.Name, BUTTON_CANCEL_NAME) = 0 Then
            Result = MessageBoxResult.Cancel
        ElseIf String.Compare(tagetButton.Name, BUTTON_YES_NAME) = 0 Then
            Result = MessageBoxResult.Yes
        ElseIf String.Compare(tagetButton.Name, BUTTON_NO_NAME) = 0 Then
            Result = MessageBoxResult.No
        End If

        Me.Close()
    End Sub

    ''' <summary>
    ''' Buttons are appended to pnlButton in call order, 80 by 25 each. Focus goes to the button
    ''' matching the default in Result, or to OK or Yes when it is None; for YesNoCancel with a
    ''' default of Cancel the third button is focused, and a default with no matching button, such
    ''' as Cancel with YesNo, focuses none.
    ''' </summary>
    Private Sub CreateButton(ByVal name As String, ByVal caption As String, ByVal isFirst As Boolean)
        Dim newButton As New Button()
        newButton.Name = name
        newButton.Width = 80
        newButton.Height = 25
        newButton.Content = caption
        newButton.Margin = New Thickness(If(isFirst, 5, 0), 0, 5, 0)
        newButton.VerticalAlignment = Windows.VerticalAlignment.Center
        AddHandler newButton.Click, AddressOf button_Click

        Me.pnlButton.Children.Add(newButton)

        Select Case Result
            Case MessageBoxResult.None
                If (String.Compare(name, BUTTON_OK_NAME) = 0) OrElse (String.Compare(name, BUTTON_YES_NAME) = 0) Then
                    System.Windows.Input.Keyboard.Focus(newButton)
                End If
            Case MessageBoxResult.OK
                If (String.Compare(name, BUTTON_OK_NAME) = 0) Then
                    System.Windows.Input.Keyboard.Focus(newButton)
                End If
            Case MessageBoxResult.Cancel
                If (String.Compare(name, BUTTON_CANCEL_NAME) = 0) Then
                    System.Windows.Input.Keyboard.Focus(newButton)
                End If
            Case MessageBoxResult.Yes
                If (String.Compare(name, BUTTON_YES_NAME) = 0) Then
                    System.Windows.Input.Keyboard.Focus(newButton)
                End If
            Case MessageBoxResult.No
                If (String.Compare(name, BUTTON_NO_NAME) = 0) Then
                    System.Windows.Input.Keyboard.Focus(newButton)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Info is the fallback for Asterisk, Information and any value not listed; Hand and
    ''' Exclamation share their enum values with Error and Warning. For None the image is collapsed,
    ''' yet the info icon is still loaded into it.
    ''' </summary>
    Private Sub SetupButtonImage()
        Dim siid As StockIconId
        siid = StockIconId.SIID_INFO

        Select Case Image
            Case MessageBoxImage.Error, MessageBoxImage.Hand
                siid = StockIconId.SIID_ERROR
            Case MessageBoxImage.Question
                siid = StockIconId.SIID_HELP
            Case MessageBoxImage.Warning, MessageBoxImage.Exclamation
                siid = StockIconId.SIID_WARNING
            Case MessageBoxImage.None
                imgIcon.Visibility = Windows.Visibility.Collapsed
        End Select

        imgIcon.Source = GetStockIconById(siid, StockIconFlags.Large)
    End Sub

    ''' <summary>
    ''' Returns Nothing when the shell supplies no handle; otherwise the icon is copied into a
    ''' BitmapSource and the native handle destroyed at once, so the caller owns no native resource.
    ''' </summary>
    Private Function GetStockIconById(ByVal id As StockIconId, ByVal flag As StockIconFlags) As Windows.Media.Imaging.BitmapSource
        Dim bitmapSourceImage As Windows.Media.Imaging.BitmapSource = Nothing
        Dim siif As StockIconFlags = StockIconFlags.Handle Or flag
        Dim iconInfo As New StockIconInfo()

        iconInfo.cbSize = CUInt(Marshal.SizeOf(GetType(StockIconInfo)))
        Call SHGetStockIconInfo(id, siif, iconInfo)

        If iconInfo.hIcon <> IntPtr.Zero Then
            bitmapSourceImage = System.Windows.Interop.Imaging.CreateBitmapSourceFromHIcon(iconInfo.hIcon, System.Windows.Int32Rect.Empty, DirectCast(Nothing, System.Windows.Media.Imaging.BitmapSizeOptions))
            Call DestroyIcon(iconInfo.hIcon)
        End If

        Return bitmapSourceImage
    End Function

    ''' <summary>
    ''' Overloads without an owner pass Nothing, so the dialog centres on screen; the default result
    ''' comes from GetDefaultResult.
    ''' </summary>
    Public Shared Shadows Function Show(ByVal messageBoxText As String) As MessageBoxResult
        Return Show(Nothing, messageBoxText, String.Empty, MessageBoxButton.OK, MessageBoxImage.None, GetDefaultResult(MessageBoxButton.OK))
    End Function

    Public Shared Shadows Function Show(ByVal messageBoxText As String, ByVal caption As String) As MessageBoxResult
        Return Show(Nothing, messageBoxText, caption, MessageBoxButton.OK, MessageBoxImage.None, GetDefaultResult(MessageBoxButton.OK))
    End Function

    Public Shared Shadows Function Show(ByVal messageBoxText As String, ByVal caption As String, ByVal button As MessageBoxButton) As MessageBoxResult
        Return Show(Nothing, messageBoxText, caption, button, MessageBoxImage.None, GetDefaultResult(button))
    End Function

    Public Shared Shadows Function Show(ByVal messageBoxText As String, ByVal caption As String, ByVal button As MessageBoxButton, ByVal icon As MessageBoxImage) As MessageBoxResult
        Return Show(Nothing, messageBoxText, caption, button, icon, GetDefaultResult(button))
    End Function

    Public Shared Shadows Function Show(ByVal messageBoxText As String, ByVal caption As String, ByVal button As MessageBoxButton, ByVal icon As MessageBoxImage, ByVal defaultResult As MessageBoxResult) As MessageBoxResult
        Return Show(Nothing, messageBoxText, caption, button, icon, defaultResult)
    End Function

    Public Shared Shadows Function Show(ByRef owner As Window, ByVal messageBoxText As String) As MessageBoxResult
        Return Show(owner, messageBoxText, String.Empty, MessageBoxButton.OK, MessageBoxImage.None, GetDefaultResult(MessageBoxButton.OK))
    End Function

    ''' <summary>
    ''' button and icon default to OK and no icon when omitted.
    ''' </summary>
    Public Shared Shadows Function Show(ByRef owner As Window, ByVal messageBoxText As String, ByVal caption As String, Optional ByVal button As MessageBoxButton = MessageBoxButton.OK, Optional ByVal icon As MessageBoxImage = MessageBoxImage.None) As MessageBoxResult
        Return Show(owner, messageBoxText, caption, button, icon, GetDefaultResult(button))
    End Function

    ''' <summary>
    ''' All properties are set before ShowDialog so the Loaded handler sees them; ShowDialog blocks
    ''' until the window closes, after which Result is read.
    ''' </summary>
    Public Shared Shadows Function Show(ByRef owner As Window, ByVal messageBoxText As String, ByVal caption As String, ByVal button As MessageBoxButton, ByVal icon As MessageBoxImage, ByVal defaultResult As MessageBoxResult) As MessageBoxResult
        Dim messageBoxExWindow = New MessageBoxEx()
        messageBoxExWindow.Owner = owner
        messageBoxExWindow.Title = caption
        messageBoxExWindow.Message = messageBoxText
        messageBoxExWindow.Button = button
        messageBoxExWindow.Result = defaultResult
        messageBoxExWindow.Image = icon

        messageBoxExWindow.ShowDialog()

        Return messageBoxExWindow.Result
    End Function

    ''' <summary>
    ''' YesNo and YesNoCancel default to Yes; every other button set, OKCancel included, defaults to
    ''' OK.
    ''' </summary>
    Private Shared Function GetDefaultResult(ByVal button As MessageBoxButton) As MessageBoxResult
        Dim defaultResult As MessageBoxResult = MessageBoxResult.OK

        Select Case button
            Case MessageBoxButton.YesNoCancel, MessageBoxButton.YesNo
                defaultResult = MessageBoxResult.Yes
        End Select

        Return defaultResult
    End Function

    ''' <summary>
    ''' Puts the title and message on the clipboard as plain text, each preceded by a dashed line,
    ''' with a dashed line between them.
    ''' </summary>
    Private Sub OnCtrlC(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Dim copyMessage As New System.Text.StringBuilder()

        copyMessage.AppendLine("---------------------------")
        copyMessage.AppendLine(Me.Title)
        copyMessage.AppendLine("---------------------------")
        copyMessage.AppendLine(txtMessage.Text)

        Clipboard.SetData(DataFormats.Text, copyMessage.ToString())
    End Sub

End Class
