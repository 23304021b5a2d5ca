' Holds shared constants for template markers, attachment separators, reserved date patterns and
' export record markers, plus static helpers used across the application. The setting helpers pass
' through to a new Setting instance on each call, so no settings are cached here. Path helpers
' derive the data folder and data file from the user's roaming application data folder.
' IsStandalone, GetProductName and DoEvents answer environment questions and keep a WPF user
' interface responsive.
Imports System.Windows

Friend Class CommonClass

    Public Const SENDTMPL_SASIKOMI_TAG As String = "<@"
    Public Const SENDTMPL_SASIKOMI_TAG_END As String = "@>"

    Public Const ATTACH_SEPARATOR As String = ";"

    Public Const PATERN_RESERVED_TODAY As String = "#ITS_TODAY#"
    Public Const PATERN_RESERVED_YESTERDAY As String = "#ITS_YESTERDAY#"
    Public Const PATERN_RESERVED_TOMORROW As String = "#ITS_TOMORROW#"

    '-----------------------------------------------------------------------250831
    '大量代引対応
    Public Const DAIBIKI_STRING As String = "代引き"
    Public Const DAIBIKI_STRING_2 As String = "代金引換"
    '-----------------------------------------------------------------------250831

    '-----------------------------------------------------------------------250916
    '自動削除対応
    Public Const AUTO_DELETE_CHAR As String = "A"
    '-----------------------------------------------------------------------250916

    '-----------------------------------------------------------------------250924
    '直接DBエクスポートの為の定数たち
    Public Const EXPORT_FILETITLE As String = "expdata"             ''ファイルタイトル固定
    Public Const EXPORT_EXTENT As String = ".it5"                   ''ファイルエクステンション固定

    Public Const EXPORT_CRLF_REPLACE As String = "<!--ITS_CRLF-->"
    Public Const EXPORT_COMMA_REPLACE As String = "<!--ITS_COMMA-->"

    Public Const EXPORT_SIWAKE_HEADER As String = "FH"          ''仕訳ヘッダ
    Public Const EXPORT_SIWAKE_DATA As String = "FD"            ''仕訳データレコード
    Public Const EXPORT_TEMPLATE_DATA As String = "TD"          ''テンプレートデータレコード

    ''' <summary>
    ''' 税区分
    ''' </summary>
    Public Enum ReducedKbnKind
        ''' <summary>標準</summary>
        Normal = 0
        ''' <summary>10%</summary>
        Reduced
        ''' <summary>旧8%</summary>
        OldNormal
    End Enum

    ''' <summary>マスター「設定値関連」</summary>
    Public Shared Function GetSettingValue(ByVal keyName As Setting.REGKEY) As String
        ' Both shorter overloads pass into the three-argument form, using String.Empty for a
        ' missing default or user key.
        Return GetSettingValue(keyName, String.Empty, String.Empty)
    End Function

    Public Shared Function GetSettingValue(ByVal keyName As Setting.REGKEY, _
                                           ByVal defaultValue As String) As String

        Return GetSettingValue(keyName, defaultValue, String.Empty)

    End Function
    Public Shared Function GetSettingValue(ByVal keyName As Setting.REGKEY, _
                                           ByVal defaultValue As String, _
                                           ByVal userKeyName As String) As String

        ' A new Setting is made on every call, so nothing is held between reads. Lookup and
        ' default handling happen in Setting.GetValue.
        Dim setClass As New Setting
        Return setClass.GetValue(keyName, defaultValue, userKeyName)

    End Function

    ''' <summary>マスター「設定値関連」</summary>
    Public Shared Sub SetSettingValue(ByVal keyName As Setting.REGKEY, _
                                      ByVal value As String)

        ' Like the getters, both forms end in one Setting.SetValue call, with String.Empty as the
        ' user key when none is given.
        SetSettingValue(keyName, value, String.Empty)

    End Sub
    Public Shared Sub SetSettingValue(ByVal keyName As Setting.REGKEY, _
                                      ByVal value As String, _
                                      ByVal userKeyName As String)

        Dim setClass As New Setting
        setClass.SetValue(keyName, value, userKeyName)

    End Sub

    ''' <summary>
    ''' データフォルダーのパスを返します
    ''' </summary>
    Public Shared Function HomePath() As String

        Dim homeDir As String

        ' Combines the current user's roaming application data folder with two fixed subfolder
        ' names. Nothing here creates the folder.
        homeDir = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & _
                "\Tortevex\" & _
                 "ItsTsuhan7"

        Return homeDir

    End Function

    ''' <summary>
    ''' データファイルのパスを返します
    ''' </summary>
    Public Shared Function DataFilePath() As String
        ' The data file sits in the Data subfolder of HomePath.
        Return CommonClass.HomePath & "\Data\tsuhan.sdf"
    End Function
    ''' <summary>
    ''' DBへの接続情報が何も登録されていない場合は TRUEを返します
    ''' </summary>
    Public Shared Function IsStandalone() As Boolean
        Dim connstr As String
        ' Reads the ConnectString user key under RegNoSelect. Nothing, an empty value and a
        ' whitespace-only value all count as standalone.
        connstr = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, "ConnectString")
        Return String.IsNullOrWhiteSpace(connstr)
    End Function

    ''' <summary>
    ''' バージョン情報に登録されている製品名を返します
    ''' </summary>
    Public Shared Function GetProductName() As String

        Dim fVersionInfo As System.Diagnostics.FileVersionInfo

        '実行アセンブリのバージョンを取得
        fVersionInfo = _
            System.Diagnostics.FileVersionInfo.GetVersionInfo( _
                System.Reflection.Assembly.GetExecutingAssembly().Location)

        ' Read from the version resource of the running assembly's file, so it reflects whatever
        ' was set when that file was built.
        Return fVersionInfo.ProductName

    End Function

    Public Shared Sub DoEvents()
        ' Queues a Background-priority callback that ends a nested frame, then pushes that frame.
        ' Pending input and render work, which has higher priority, runs before the callback lets
        ' PushFrame return. It must run on a thread that has a dispatcher.
        Dim frame As New System.Windows.Threading.DispatcherFrame()
        System.Windows.Threading.Dispatcher.CurrentDispatcher.BeginInvoke( _
            System.Windows.Threading.DispatcherPriority.Background, _
            New System.Windows.Threading.DispatcherOperationCallback( _
                Function(f As Object)
                    CType(f, System.Windows.Threading.DispatcherFrame).Continue = False
                    Return Nothing
                End Function), frame)
        System.Windows.Threading.Dispatcher.PushFrame(frame)
    End Sub

End Class
