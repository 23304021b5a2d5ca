' Collects a buyer's details and turns them into an order text that the user is told to paste into
' an email. When one of the seven entry boxes loses focus, its text is rewritten through
' H2ZString. Send first runs CheckEntry, then builds "Tag:value" lines from each control's Tag and
' content. It then hides the entry grid and shows the body grid holding that text, reversing the
' state set at load, where the body grid starts hidden.
Imports System
Imports System.Text
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class Purchase

#Region " Constant variable "

    '区切り文字
    Private Const SPLIT_CHAR As String = ":"

    'SEND TO
    Private Const SEND_ADDRESS As String = "order@mailorder.example"

    'SEND SUBJECT
    Private Const SEND_SUBJECT As String = "イッツ通販７注文"

#End Region

#Region " Load "

    ''' <summary>
    ''' Load時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Regist_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded

        'Initial Screen
        InitialScreen()

    End Sub

    ''' <summary>
    ''' Initial screen
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitialScreen()

        ' If GetProtectID throws, the ID box is left empty instead of stopping the load, so a
        ' later order text carries an empty ID value.
        Try
            'Set protect ID
            Me.txtID.Text = ProtectCheck.GetProtectID()
        Catch
            Me.txtID.Clear()
        End Try

        '法人
        Me.optHojin.IsChecked = True
        '会社名称
        Me.txtCompany_name.Clear()
        '部署名
        Me.txtDivision_name.Clear()
        '氏名
        Me.txtSimei.Clear()
        '郵便番号
        Me.txtYubinNo.Clear()
        '住所
        Me.txtAddress.Clear()
        'TEL
        Me.txtTel.Clear()
        'E-MAIL
        Me.txtE_mail.Clear()
        '始めは内容は隠す
        Me.grdBody.Visibility = System.Windows.Visibility.Hidden

    End Sub

#End Region

#Region " Cancel button click "

    ''' <summary>
    ''' Cancel button click
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnCancel_Click(ByVal sender As System.Object _
                               , ByVal e As System.Windows.RoutedEventArgs) Handles btnCancel.Click

        Close()

    End Sub

#End Region

#Region " Entry Text change "

    ''' <summary>
    ''' Focusが無くなった時、文字列を変換する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Purchase_PreviewLostKeyboardFocus(ByVal sender As Object, ByVal e As System.Windows.Input.KeyboardFocusChangedEventArgs) Handles Me.PreviewLostKeyboardFocus

        ' The window-level preview event fires for whichever control is losing focus. The old
        ' focus is matched by exact Name comparison (a result of 0) against the seven entry boxes,
        ' so buttons and the option control pass through unchanged.
        Dim c As Control = CType(e.OldFocus, Control)
        If String.Compare(c.Name, Me.txtCompany_name.Name) = 0 OrElse _
           String.Compare(c.Name, Me.txtDivision_name.Name) = 0 OrElse _
           String.Compare(c.Name, Me.txtSimei.Name) = 0 OrElse _
           String.Compare(c.Name, Me.txtYubinNo.Name) = 0 OrElse _
           String.Compare(c.Name, Me.txtAddress.Name) = 0 OrElse _
           String.Compare(c.Name, Me.txtTel.Name) = 0 OrElse _
           String.Compare(c.Name, Me.txtE_mail.Name) = 0 Then
            ' Only the matched entry boxes reach this point, which is why the cast to TextBox
            ' holds. Their text is replaced by the H2ZString result of the old text.
            With CType(c, TextBox)
                '文字変換
                .Text = New H2ZString(.Text).ToString()
            End With
        End If

    End Sub

#End Region

#Region " Send Button click "

    ''' <summary>
    ''' Send Button click
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSend_Click(ByVal sender As System.Object _
                               , ByVal e As System.Windows.RoutedEventArgs) Handles btnSend.Click

        'Check
        If Not CheckEntry() Then Exit Sub

        ' Each line is "Tag:value" ending in CRLF, after a fixed first "Product" line. For
        ' example, a box whose Tag is "TEL" and whose text is "0123" yields the line "TEL:0123".
        ' Because values are not escaped, a value containing a colon or line break ends up inside
        ' its line as typed.
        Dim sInfo As New StringBuilder

        '全体
        sInfo.AppendFormat("Product{0}イッツ通販７{1}", SPLIT_CHAR, vbCrLf)
        'IDは顧客コード
        sInfo.AppendFormat("{0}{1}{2}{3}", txtID.Tag.ToString(), SPLIT_CHAR, txtID.Text, vbCrLf)
        '法人／個人（０：法人，１：個人）
        sInfo.AppendFormat("{0}{1}", optHojin.Tag.ToString(), SPLIT_CHAR)
        ' IsChecked is a nullable Boolean, so "= True" treats Nothing as unchecked. In that case
        ' the code writes "1", the same as an individual buyer.
        If optHojin.IsChecked = True Then
            sInfo.Append("0")
        Else
            sInfo.Append("1")
        End If
        sInfo.Append(vbCrLf)
        '会社名称
        sInfo.AppendFormat("{0}{1}{2}{3}", Me.txtCompany_name.Tag.ToString(), SPLIT_CHAR, Me.txtCompany_name.Text, vbCrLf)
        '部署名
        sInfo.AppendFormat("{0}{1}{2}{3}", Me.txtDivision_name.Tag.ToString(), SPLIT_CHAR, Me.txtDivision_name.Text, vbCrLf)
        '氏名
        sInfo.AppendFormat("{0}{1}{2}{3}", Me.txtSimei.Tag.ToString(), SPLIT_CHAR, Me.txtSimei.Text, vbCrLf)
        '郵便番号
        sInfo.AppendFormat("{0}{1}{2}{3}", Me.txtYubinNo.Tag.ToString(), SPLIT_CHAR, Me.txtYubinNo.Text, vbCrLf)
        '住所
        sInfo.AppendFormat("{0}{1}{2}{3}", Me.txtAddress.Tag.ToString(), SPLIT_CHAR, Me.txtAddress.Text, vbCrLf)
        'TEL
        sInfo.AppendFormat("{0}{1}{2}{3}", Me.txtTel.Tag.ToString(), SPLIT_CHAR, Me.txtTel.Text, vbCrLf)
        'E-MAIL
        sInfo.AppendFormat("{0}{1}{2}{3}", Me.txtE_mail.Tag.ToString(), SPLIT_CHAR, Me.txtE_mail.Text, vbCrLf)

        ' The finished text is shown for copying, and the entry grid is hidden in place of the
        ' body grid that was hidden at load.
        Me.txtBody.Text = sInfo.ToString
        Me.grdEntry.Visibility = System.Windows.Visibility.Hidden
        Me.grdBody.Visibility = System.Windows.Visibility.Visible

        Dim sMsg As New StringBuilder

        sMsg.AppendLine("このテキストをメールに貼り付けて")
        sMsg.AppendFormat("件名(SUBJECT)を｢{0}｣にして{1}", SEND_SUBJECT, vbCrLf)
        sMsg.AppendFormat("{0}までお送りください。", SEND_ADDRESS)
        ' The prompt is built from the subject and recipient constants, so changing those
        ' constants changes what the user is asked to send.
        MessageBoxEx.Show(Me, sMsg.ToString(), Title, MessageBoxButton.OK, MessageBoxImage.Information)

    End Sub

#End Region

#Region " Entry check "

    ''' <summary>
    ''' Entry check
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckEntry() As Boolean

        '法人選択時には必須入力
        If Me.optHojin.IsChecked = True AndAlso _
           String.IsNullOrEmpty(Me.txtCompany_name.Text) Then
            ' Checks run in a fixed order: company name (only when the corporate option is
            ' chosen), then name, address and e-mail. The first empty box triggers a warning, gets
            ' the keyboard focus and returns False, which stops Send. Text made only of spaces
            ' counts as filled, and division, postal code and TEL are never required.
            MessageBoxEx.Show(Me, "会社名を入力して下さい。", Title, MessageBoxButton.OK, MessageBoxImage.Warning)
            Keyboard.Focus(Me.txtCompany_name)
            Return False
        End If

        If String.IsNullOrEmpty(Me.txtSimei.Text) Then
            MessageBoxEx.Show(Me, "氏名を入力して下さい。", Title, MessageBoxButton.OK, MessageBoxImage.Warning)
            Keyboard.Focus(Me.txtSimei)
            Return False
        End If

        If String.IsNullOrEmpty(Me.txtAddress.Text) Then
            MessageBoxEx.Show(Me, "住所を入力して下さい。", Title, MessageBoxButton.OK, MessageBoxImage.Warning)
            Keyboard.Focus(Me.txtAddress)
            Return False
        End If

        If String.IsNullOrEmpty(Me.txtE_mail.Text) Then
            MessageBoxEx.Show(Me, "E-MAILを入力して下さい。", Title, MessageBoxButton.OK, MessageBoxImage.Warning)
            Keyboard.Focus(Me.txtE_mail)
            Return False
        End If

        ' Reached only when every required box is non-empty, which lets btnSend_Click build the
        ' order text.
        Return True

    End Function

#End Region

#Region " Close Button click "

    ''' <summary>
    ''' Close Button click
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnClose_Click(ByVal sender As System.Object _
                               , ByVal e As System.Windows.RoutedEventArgs) Handles btnClose.Click

        Close()

    End Sub

#End Region

#Region " Form Scale "

    ''' <summary>
    ''' SourceInitialized event
    ''' </summary>
    ''' <param name="sender">Sender objects</param>
    ''' <param name="e">Instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub Purchase_SourceInitialized(ByVal sender As System.Object _
                                       , ByVal e As System.EventArgs) Handles Me.SourceInitialized

        ' Scaling is applied on SourceInitialized, which fires before the window is first shown.
        CommonClass.WindowScale(Me)

    End Sub

#End Region

End Class
