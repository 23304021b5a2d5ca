' Decides at startup whether the program runs as registered or as a trial. A stored user key is
' validated through OriginalPwd. Without a valid key, a native library call reports the trial days
' left. Once the trial has run out, the registration window is shown, and IsCheckError is set if
' the key is still invalid afterwards, for callers to read.
Imports System.Text
Imports System.Windows
Imports System.Runtime.InteropServices
Imports Tortevex.Tsuhan.Common

''' <summary>
''' 使用期限・ユーザー登録チェッククラス
''' </summary>
Friend Class ProtectCheck
    Private Const LOAD_COUNT As Integer = 30
    Private Const USE_TIME As Boolean = False
    Private Const MSG As String = "このソフトは、評価の為の使用期限を過ぎました。" & vbCrLf & "引き続きご使用希望の場合は、当製品の購入手続きを行ってください。"
    Private Const MSG_CAP As String = "お客様へのご案内"
    Private Const MSG_DSP As Boolean = False
    Private Const SAVE_REG_SUBKEY As String = "TortevexTsuhan7"
    Private Const SAVE_REG_NAME1 As String = "Tsuhan7"
    Private Const SAVE_REG_NAME2 As String = "Fukui"
    Private Const SAVE_REG_NAME3 As String = "Japan"
    Private Const SAVE_REG_NAME4 As String = "MailSoft"
    Private Const VALIDATE_DATE As Long = 20010224
    Private Const VALIDATE_DAYS As Integer = 30
    Public Const PW_STRING As String = "UserKey"
    Private Const LOCK_WORD As String = "YOUR_LOCK_WORD"

    <DllImport("ItsComm.dll", EntryPoint:="Initialize", CharSet:=CharSet.Auto)>
    Private Shared Function Initialize(<MarshalAs(UnmanagedType.LPStr)> ByVal lpszLockword As String) As Integer
    End Function

    <DllImport("ItsComm.dll", EntryPoint:="GetID", CharSet:=CharSet.Auto)>
    Private Shared Function GetID(<MarshalAs(UnmanagedType.LPStr)> ByVal lpszLockword As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpszPcID As StringBuilder, ByRef lpLength As Integer) As Integer
    End Function

    Shared Sub New()
        IsCheckError = False
    End Sub

    ''' <summary>
    ''' Stays False unless Check still finds no valid key after the trial has expired and the
    ''' registration window has closed.
    ''' </summary>
    Public Shared Property IsCheckError As Boolean

    ''' <summary>
    ''' 使用期限チェック
    ''' </summary>
    Public Shared Sub Check()
        Dim isTrial As Boolean = True
        Dim isRegistered As Boolean = False
        Dim userKey As String = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, PW_STRING)

        ' Construct must come before Decode so the check-character table is loaded, and Destruct
        ' clears it again afterwards.
        OriginalPwd.Construct()
        If OriginalPwd.Decode(userKey) Then
            isRegistered = True
            isTrial = False
        End If
        OriginalPwd.Destruct()

        Dim remainDays As Integer = 0
        If Not isRegistered Then
            Dim lockWord As String = LOCK_WORD
            ' A negative return from the native Initialize counts as an expired trial. Zero or
            ' more is the number of days left, shown plus one in full-width digits.
            remainDays = Initialize(lockWord)
            If 0 <= remainDays Then
                MessageBoxEx.Show("使用期限日数まであと" & StrConv(Format(remainDays + 1), VbStrConv.Wide) & "日です。", CommonClass.GetProductName(), MessageBoxButton.OK, MessageBoxImage.Information)
            End If
        End If

        If Not isRegistered AndAlso remainDays < 0 Then
            MessageBoxEx.Show(MSG, MSG_CAP, MessageBoxButton.OK, MessageBoxImage.Information)
            Dim registWindow As New Regist()
            registWindow.ShowDialog()

            ' The key is read again because the registration window may have stored a new one in
            ' the settings.
            userKey = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, PW_STRING)
            OriginalPwd.Construct()
            If Not OriginalPwd.Decode(userKey) Then
                IsCheckError = True
            End If
            OriginalPwd.Destruct()
        End If
    End Sub

    ''' <summary>
    ''' プロテクトIDの取得
    ''' </summary>
    Public Shared Function GetProtectID() As String
        Dim lockWord As String = LOCK_WORD
        Dim idLength As Integer
        ' The native GetID writes into this 64-character buffer; the length it reports back is not
        ' used.
        Dim pcId As New StringBuilder(64)
        GetID(lockWord, pcId, idLength)
        Return pcId.ToString()
    End Function
End Class
