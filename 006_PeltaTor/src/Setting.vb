' Keeps application settings as columns of a one-row table named REG in an XML file handled
' through DataSet. There are two such files, one under the per-user application data folder and
' one under the machine-wide common folder. Public GetValue and SetValue turn a REGKEY member into
' a column name, or use the caller's userKeyName when the member has no case, and then choose a
' file. Reads prefer the per-user file when it already has the column and fall back to the common
' one. Writes go to the per-user file when it has the column; otherwise a per-key rule picks the
' file. Every call reopens the file, so nothing is cached. Option Compare Text makes the string
' comparisons here case-insensitive.
Option Compare Text

Imports System.IO

''' <summary>レジストリへの登録、取得を行うクラス </summary>
Public Class Setting
  ''' <summary>レジストリファイル名</summary>
  Private Const SETTING_FILE As String = "tsuhan.conf"
  ''' <summary>初期Key値</summary>
  Public Const REG_APP_KEY As String = "Tortevex"
  ''' <summary>初期Key値</summary>
  Public Const REG_SEC_KEY As String = "ItsTsuhan7"
  ''' <summary>設定レジストリ名</summary>
  Private Const REG_TABLE_NAME As String = "REG"
  ''' <summary>レジストリキー値(B@ILメインDBファイル)</summary>
  Public Const REG_KEY_BMAIL_MDB As String = "BDBPath"
  ''' <summary>レジストリキー値(B@ILメール添付フォルダ)</summary>
  Public Const REG_KEY_BMAIL_ATTACH As String = "AttachPath"
  ''' <summary>レジストリキー値(B@ILチェックタイムアウト)</summary>
  Public Const REG_KEY_BMAIL_TIMEOUT As String = "TimeOut"
  ''' <summary>レジストリキー値(B@ILメールデータ保存フォルダ)</summary>
  Public Const REG_KEY_BMAIL_SAVEPATH As String = "SavePathB"
  ''' <summary>レジストリキー値(通販管理データ保存フォルダ)</summary>
  Public Const REG_KEY_TSUHAN_SAVEPATH As String = "SavePathT"
  ''' <summary>レジストリキー値(通販管理DBファイル)</summary>
  Public Const REG_KEY_TSUHAN_MDB As String = "TDBPath"
  ''' <summary>レジストリキー値(Eショップメインファイル)</summary>
  Public Const REG_KEY_ESHOP_MDB As String = "DBPath"
  ''' <summary>レジストリキー値(デフォルト消費税率)</summary>
  Public Const REG_KEY_ESHOP_TAX As String = "Tax"
  ''' <summary>レジストリキー値(メール自動削除設定)</summary>
  Public Const REG_KEY_BMAIL_AUTODELETE As String = "AutoDelete"
  ''' <summary>レジストリキー値(新着メールWAVEファイル)</summary>
  Public Const REG_KEY_BMAIL_WAVEFILE As String = "WaveFile"
  ''' <summary>レジストリキー値(送信ログ)</summary>
  Public Const REG_KEY_SENDLOG As String = "SendLog"
  ''' <summary>レジストリキー値(受信ログ)</summary>
  Public Const REG_KEY_GETLOG As String = "GetLog"
  ''' <summary>レジストリキー値(メールログDIR)</summary>
  Public Const REG_KEY_LOGPATH As String = "LogPath"
  ''' <summary>レジストリキー値(クライアントPCに添付ファイルを保存しない)</summary>
  Public Const REG_KEY_NOTATTACH As String = "NoAttach"

  ''' <summary>レジストリキー値(送信箱)</summary>
  Public Const REG_KEY_SENDBOX As String = "SendBox"
  ''' <summary>レジストリキー値(送信前にプレビュー)</summary>
  Public Const REG_KEY_SENDPREVIEW As String = "SendPreview"

  ''' <summary>レジストリキー値(仕分り設定画像)</summary>
  Public Const REG_KEY_PREVSIWAKE As String = "PrevSiwake"
  ''' <summary>レジストリキー値(テンプレートプレビュー)</summary>
  Public Const REG_KEY_PREVTEMPLATE As String = "PrevTemplate"


  ''' <summary>レジストリキー値(レポート印刷DB)</summary>
  Public Const REG_KEY_REPORT_MDB As String = "RDbPath"
  ''' <summary>レジストリキー値(印刷ドキュメントデータ保存フォルダ)</summary>
  Public Const REG_KEY_BACKUP_PATH As String = "BackUpPath"

  ''' <summary>レジストリキー値(UIDL保存フォルダ)</summary>
  Private Const REG_KEY_UIDLPATH As String = "UidlPath"

  ''' <summary>レジストリキー値(画面位置)</summary>
  Private Const REG_KEY_WINDOWSIZE As String = "WindowSize"
  ''' <summary>レジストリキー値(画面位置のIndex)</summary>
  Private Const REG_KEY_WINDOWSIZE_INDEX As String = "WindowSizeIndex"
  ''' <summary>レジストリキー値(前回終了時の選択ショップ)</summary>
  Private Const REG_KEY_SELECTEDSHOP As String = "SelectedShop"
  ''' <summary>レジストリキー値(前回ログインしていたユーザー)</summary>
  Private Const REG_KEY_PREVLOGINUSER As String = "PrevLoginUser"
  ''' <summary>レジストリキー値(検索モード)</summary>
  Private Const REG_KEY_SEARCHMODE As String = "SearchMode"

  ''' <summary>
  ''' These constants are typed String from their literals. Each key constant's text is the column
  ''' name in the REG table, so changing a value makes existing files lose that setting.
  ''' </summary>
  Private Const REG_KEY_SEARCHWINDOW = "SearchWindow"
  Private Const REG_KEY_SEARCHWINDOWPOS = "SearchWindowPos"
  Private Const REG_KEY_DMKBNINITVALUE = "DMKbnInitValue"

  ''' <summary>レジストリキー値(購読者情報CSV出力ヘッダー)</summary>
  Public Const REG_KEY_CUSTEXPORT_HEADER As String = "CustExportH"

  ''' <summary>レジストリキー値(商品情報CSV出力ヘッダー)</summary>
  Public Const REG_KEY_ITEMEXPORT_HEADER As String = "ItemExportH"
  ''' <summary>レジストリキー値(レポート印刷Excelフォーマットフォルダ)</summary>
  Public Const REG_KEY_REPORTFORMAT As String = "RFormatPath"
  ''' <summary>レジストリキー値(仕訳金額オーバーフローメッセージ表示)</summary>
  Public Const REG_KEY_SIWAKE_SKIPOVERFLOWFIELD As String = "SiwakeSkipOverFlowMsg"
  ''' <summary>レジストリキー値(一覧ソート・対象キー)</summary>
  Public Const REG_KEY_LIST_SORT As String = "ListSort"

  ''' <summary>
  ''' These keys have no REGKEY case, so they can only be read or written through the userKeyName
  ''' argument.
  ''' </summary>
  Public Const REG_KEY_SHIPPLANLIST_DATE As String = "ShipPlanListDate"
  Public Const REG_KEY_SHIPPLANLIST_SYUDATE As String = "ShipPlanListSyuDate"
  ''' <summary>単行注文の基準単価</summary>
  Public Const REG_KEY_LARGE_RATE As String = "LargeRate"

  ''' <summary>
  ''' These path keys have no REGKEY case either and are reachable only through userKeyName.
  ''' </summary>
  Public Const ICATSPATH_REG_KEY As String = "ICatsPath"
  Public Const EHIDENPATH_REG_KEY As String = "EHidenPath"
  Public Const WELLNETPATH_REG_KEY As String = "WellNetPath"
  Public Const NPURIAGEPATH_REG_KEY As String = "NPUriagePath"
  Public Const NPSYUKKAPATH_REG_KEY As String = "NPSyukkaPath"
  Public Const YUPACKPATH_REG_KEY As String = "YupackPath"
  Public Const ABURIAGEPATH_REG_KEY As String = "ABUriagePath"
  Public Const ABSYUKKAPATH_REG_KEY As String = "ABSyukkaPath"
  Public Const AMAZONPATH_REG_KEY As String = "AmazonSyukkaPath"
  Public Const AMAZONSHOP_REG_KEY As String = "AmazonShop"  ''まとめおくりU
  Public Const CUSCSVPATH_REG_KEY As String = "CusCsvPath"  ''顧客インポート

  Public Const USERID_KEYWORD As String = "ItsTsuhan7"
  Public Const USERID_REG_KEY As String = "UserId"

  ''' <summary>キー入力</summary>
  Public Enum REGKEY
    ''' <summary>
    ''' RegNoSelect, RegPop3SessCnt, and RegUserKey (in GetValue only) have no case in the mapping
    ''' selects. They fall to Case Else, which uses userKeyName as the column name or does nothing
    ''' when it is empty.
    ''' </summary>
    RegNoSelect

    RegBDbPath

    RegAttachPath

    RegTimeOut
    RegSavePathB

    RegSavePathT


    RegTDbPath

    RegDbPath

    RegTax

    RegAutoDelete

    RegWaveFile

    RegSendLog

    RegGetLog

    RegLogPath

    RegNoAttach

    RegSendBox

    RegSendPreview

    RegPrevSiwake
    RegPrevTemplate

    RegRDbPath

    BackUpPath

    RegUidlPath

    RegWindowSize

    RegWindowSizeIndex

    RegSelectedShop

    RegPrevLoginUser

    RegSearchMode

    RegSearchWindow
    RegSearchWindowPos

    RegDMKbnInitValue

    RegUserKey

    RegPop3SessCnt

    RegReportFormat

    RegSiwakeSkipOverflowMsg

    RegListSort

    RegLargeRate
  End Enum

  ''' <summary>
  ''' レジストリに登録されている値を取得する
  ''' </summary>
  ''' <param name="keyName">キー名(COMN_REG_KEY*)</param>
  ''' <returns>レジストリに登録されている値</returns>
  Public Function GetValue(keyName As REGKEY) As String
    ' With an empty default, a missing or empty setting comes back as an empty string.
    Return GetValue(keyName, String.Empty, String.Empty)
  End Function

  ''' <summary>
  ''' Also has no userKeyName, so unmapped members return an empty string.
  ''' </summary>
  Public Function GetValue(keyName As REGKEY, defaultValue As String) As String
    Return GetValue(keyName, defaultValue, String.Empty)
  End Function

  ''' <summary>
  ''' レジストリに登録されている値を取得する
  ''' </summary>
  ''' <param name="keyName">キー名</param>
  ''' <param name="defaultValue">キーが無ければデフォルト</param>
  ''' <param name="userKeyName">ユーザーキー名</param>
  Public Function GetValue(keyName As REGKEY, ByVal defaultValue As String, ByVal userKeyName As String) As String
    Dim retKey As String
    ' Same mapping as in the public SetValue; a key added to one select must be added to the
    ' other, or reads and writes will use different columns.
    Select Case keyName
      Case REGKEY.RegBDbPath
        retKey = REG_KEY_BMAIL_MDB
      Case REGKEY.RegAttachPath
        retKey = REG_KEY_BMAIL_ATTACH
      Case REGKEY.RegTimeOut
        retKey = REG_KEY_BMAIL_TIMEOUT
      Case REGKEY.RegSavePathB
        retKey = REG_KEY_BMAIL_SAVEPATH
      Case REGKEY.RegSavePathT
        retKey = REG_KEY_TSUHAN_SAVEPATH
      Case REGKEY.RegTDbPath
        retKey = REG_KEY_TSUHAN_MDB
      Case REGKEY.RegDbPath
        retKey = REG_KEY_ESHOP_MDB
      Case REGKEY.RegTax
        retKey = REG_KEY_ESHOP_TAX
      Case REGKEY.RegAutoDelete
        retKey = REG_KEY_BMAIL_AUTODELETE
      Case REGKEY.RegWaveFile
        retKey = REG_KEY_BMAIL_WAVEFILE
      Case REGKEY.RegSendLog
        retKey = REG_KEY_SENDLOG
      Case REGKEY.RegGetLog
        retKey = REG_KEY_GETLOG
      Case REGKEY.RegLogPath
        retKey = REG_KEY_LOGPATH
      Case REGKEY.RegNoAttach
        retKey = REG_KEY_NOTATTACH
      Case REGKEY.RegSendBox
        retKey = REG_KEY_SENDBOX
      Case REGKEY.RegSendPreview
        retKey = REG_KEY_SENDPREVIEW
      Case REGKEY.RegPrevSiwake
        retKey = REG_KEY_PREVSIWAKE
      Case REGKEY.RegPrevTemplate
        retKey = REG_KEY_PREVTEMPLATE

      Case REGKEY.RegRDbPath
        retKey = REG_KEY_REPORT_MDB
      Case REGKEY.BackUpPath
        retKey = REG_KEY_BACKUP_PATH

      Case REGKEY.RegUidlPath
        retKey = REG_KEY_UIDLPATH

      Case REGKEY.RegWindowSize
        retKey = REG_KEY_WINDOWSIZE
      Case REGKEY.RegWindowSizeIndex
        retKey = REG_KEY_WINDOWSIZE_INDEX
      Case REGKEY.RegSelectedShop
        retKey = REG_KEY_SELECTEDSHOP
      Case REGKEY.RegPrevLoginUser
        retKey = REG_KEY_PREVLOGINUSER

      Case REGKEY.RegSearchMode
        retKey = REG_KEY_SEARCHMODE

      Case REGKEY.RegSearchWindow
        retKey = REG_KEY_SEARCHWINDOW
      Case REGKEY.RegSearchWindowPos
        retKey = REG_KEY_SEARCHWINDOWPOS
      Case REGKEY.RegDMKbnInitValue
        retKey = REG_KEY_DMKBNINITVALUE

      Case REGKEY.RegReportFormat
        retKey = REG_KEY_REPORTFORMAT
      Case REGKEY.RegSiwakeSkipOverflowMsg
        retKey = REG_KEY_SIWAKE_SKIPOVERFLOWFIELD

      Case REGKEY.RegListSort
        retKey = REG_KEY_LIST_SORT

      Case REGKEY.RegLargeRate
        retKey = REG_KEY_LARGE_RATE

      Case Else
        ' An unmapped member with no userKeyName returns an empty string at once, without reading
        ' any file. Even a non-empty defaultValue is not returned here.
        If String.IsNullOrEmpty(userKeyName) Then
          Return String.Empty
        End If
        retKey = userKeyName
    End Select
    Dim r As String = String.Empty

    ' The per-user file wins only when it has the column. If it exists but lacks the column (for
    ' example, it holds only TimeOut and the request is Tax), the common file is read instead.
    If CheckExist(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), retKey) Then
      r = GetValue(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), retKey, defaultValue)
    Else
      ' If the common file is missing or lacks the column, the private GetValue returns
      ' defaultValue.
      r = GetValue(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), retKey, defaultValue)
    End If
    Return r
  End Function

  ''' <summary>
  ''' 設定ファイルのフルパスを返します
  ''' </summary>
  Private Function GetSettingFileFullPath(ByRef confPath As String) As String
    ' Gives "<folder>\Tortevex\ItsTsuhan7\tsuhan.conf" for either data folder. The folder names
    ' are literals here but come from REG_SEC_KEY in GetApplicationDir, so both must change
    ' together.
    Return confPath & "\Tortevex\ItsTsuhan7\" & SETTING_FILE
  End Function

  ''' <summary>
  ''' キーが存在するか確認します
  ''' </summary>
  ''' <param name="key">キー名</param>
  ''' <returns>ture:存在する/false:存在しない</returns>
  Private Function CheckExist(confPath As String, key As String) As Boolean
    ' Both the existence check and the later read parse the whole file, so one lookup reads a file
    ' twice.
    Dim confFile As String = GetSettingFileFullPath(confPath)
    If File.Exists(confFile) Then
      Using tables As New DataSet()
        tables.ReadXml(confFile)
        If tables.Tables.Contains(REG_TABLE_NAME) Then
          ' Only the presence of the column counts; an empty value in it still makes this return
          ' True.
          If tables.Tables(REG_TABLE_NAME).Columns.Contains(key) Then
            Return True
          End If
        End If
      End Using
    End If
    Return False
  End Function

  ''' <summary>
  ''' レジストリに登録されている値を取得する
  ''' </summary>
  ''' <param name="key">キー名</param>
  ''' <param name="defaultValue">キーが無ければデフォルト</param>
  Private Function GetValue(confPath As String, key As String, defaultValue As String) As String
    ' Stays empty when the file, the table or the column is missing, so the default takes over
    ' below.
    Dim ret As String = String.Empty

    Dim confFile As String = GetSettingFileFullPath(confPath)
    If File.Exists(confFile) Then
      Using tables As New DataSet()
        tables.ReadXml(confFile)

        ''テーブルが存在すればキーの値を取得する
        If tables.Tables.Contains(REG_TABLE_NAME) AndAlso
           tables.Tables(REG_TABLE_NAME).Columns.Contains(key) Then
          ' Only row 0 is read, because SetValue keeps every setting in that single row. A column
          ' added after the row exists holds DBNull, whose ToString is an empty string.
          ret = Tortevex.Tsuhan.Common.StringLib.NullToEmpty(tables.Tables(REG_TABLE_NAME).Rows(0).Item(key).ToString())
        End If
      End Using
    End If

    ' A stored empty string is treated like a missing key. For example, a stored "" with a default
    ' of "10" returns "10".
    If String.IsNullOrEmpty(ret) Then
      ret = defaultValue
    End If

    Return ret
  End Function
  ''' <summary>
  ''' レジストリに値を登録する
  ''' </summary>
  ''' <param name="keyName">キー名(COMN_REG_KEY*)</param>
  ''' <param name="value">レジストリに登録する値</param>
  Public Sub SetValue(keyName As REGKEY, value As String)
    ' Without userKeyName, writes for unmapped members are dropped.
    SetValue(keyName, value, String.Empty)
  End Sub

  ''' <summary>
  ''' レジストリに値を登録する
  ''' </summary>
  ''' <param name="keyName">キー名(COMN_REG_KEY*)</param>
  ''' <param name="value">レジストリに登録する値</param>
  ''' <param name="userKeyName">ユーザーキー名</param>
  Public Sub SetValue(keyName As REGKEY, value As String, userKeyName As String)
    Dim retKey As String
    Select Case keyName
      Case REGKEY.RegBDbPath
        retKey = REG_KEY_BMAIL_MDB
      Case REGKEY.RegAttachPath
        retKey = REG_KEY_BMAIL_ATTACH
      Case REGKEY.RegTimeOut
        retKey = REG_KEY_BMAIL_TIMEOUT
      Case REGKEY.RegSavePathB
        retKey = REG_KEY_BMAIL_SAVEPATH
      Case REGKEY.RegSavePathT
        retKey = REG_KEY_TSUHAN_SAVEPATH
      Case REGKEY.RegTDbPath
        retKey = REG_KEY_TSUHAN_MDB
      Case REGKEY.RegDbPath
        retKey = REG_KEY_ESHOP_MDB
      Case REGKEY.RegTax
        retKey = REG_KEY_ESHOP_TAX
      Case REGKEY.RegAutoDelete
        retKey = REG_KEY_BMAIL_AUTODELETE
      Case REGKEY.RegWaveFile
        retKey = REG_KEY_BMAIL_WAVEFILE
      Case REGKEY.RegSendLog
        retKey = REG_KEY_SENDLOG
      Case REGKEY.RegGetLog
        retKey = REG_KEY_GETLOG
      Case REGKEY.RegLogPath
        retKey = REG_KEY_LOGPATH
      Case REGKEY.RegNoAttach
        retKey = REG_KEY_NOTATTACH
      Case REGKEY.RegSendBox
        retKey = REG_KEY_SENDBOX
      Case REGKEY.RegSendPreview
        retKey = REG_KEY_SENDPREVIEW
      Case REGKEY.RegPrevSiwake
        retKey = REG_KEY_PREVSIWAKE
      Case REGKEY.RegPrevTemplate
        retKey = REG_KEY_PREVTEMPLATE
      Case REGKEY.RegRDbPath
        retKey = REG_KEY_REPORT_MDB
      Case REGKEY.BackUpPath
        retKey = REG_KEY_BACKUP_PATH
      Case REGKEY.RegUidlPath
        retKey = REG_KEY_UIDLPATH

      Case REGKEY.RegWindowSize
        retKey = REG_KEY_WINDOWSIZE
      Case REGKEY.RegWindowSizeIndex
        retKey = REG_KEY_WINDOWSIZE_INDEX
      Case REGKEY.RegSelectedShop
        retKey = REG_KEY_SELECTEDSHOP
      Case REGKEY.RegPrevLoginUser
        retKey = REG_KEY_PREVLOGINUSER

      Case REGKEY.RegSearchMode
        retKey = REG_KEY_SEARCHMODE

      Case REGKEY.RegSearchWindow
        retKey = REG_KEY_SEARCHWINDOW
      Case REGKEY.RegSearchWindowPos
        retKey = REG_KEY_SEARCHWINDOWPOS
      Case REGKEY.RegDMKbnInitValue
        retKey = REG_KEY_DMKBNINITVALUE

      Case REGKEY.RegUserKey
          retKey = "UserKey"

      Case REGKEY.RegReportFormat
        retKey = REG_KEY_REPORTFORMAT
      Case REGKEY.RegSiwakeSkipOverflowMsg
        retKey = REG_KEY_SIWAKE_SKIPOVERFLOWFIELD

      Case REGKEY.RegListSort
        retKey = REG_KEY_LIST_SORT

      Case REGKEY.RegLargeRate
        retKey = REG_KEY_LARGE_RATE

      Case Else
        ' An unmapped member with no userKeyName is ignored, and no file is touched.
        If String.IsNullOrEmpty(userKeyName) Then
          Return
        End If
        retKey = userKeyName
    End Select
    ' Once a column exists in the per-user file, later writes stay there, whatever the per-key
    ' rule below would choose.
    If CheckExist(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), retKey) Then
      SetValue(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), retKey, value)
    Else
      ''書き込むレジストリは暫定対応(共通/個別)
      Dim isCommon As Boolean = False
      ' This choice applies only to the first write of a key. It decides whether the column is
      ' created in the common file or in the per-user file.
      Select Case keyName
        Case REGKEY.RegAttachPath, REGKEY.RegDbPath,
             REGKEY.RegLogPath, REGKEY.RegSendBox, REGKEY.RegUidlPath,
             REGKEY.RegUserKey
          ''接続DB/会員メール添付/会員メールログ/送信箱/UIDLフォルダ/ユーザーキー
          isCommon = True

        ' These keys match a case with an empty body, so isCommon stays False and they go to the
        ' per-user file, like unlisted keys.
        Case REGKEY.RegTimeOut, REGKEY.RegSavePathT,
             REGKEY.RegTDbPath, REGKEY.RegTax, REGKEY.RegWaveFile,
             REGKEY.RegSendLog, REGKEY.RegGetLog, REGKEY.RegNoAttach,
             REGKEY.RegSendPreview, REGKEY.RegPrevTemplate
        Case Else
          ' With Option Compare Text, any casing such as "connectstring" also matches. These two
          ' names can only arrive through userKeyName.
          If retKey = "ConnectString" Then
              isCommon = True
          ElseIf retKey = "ResouceMode" Then
              isCommon = True
          End If
      End Select

      ''一時的に共通データ作成
      If isCommon = True Then
        ' A value written to the common file is shared by every user who has no per-user column
        ' for that key, because GetValue falls back to this file.
        SetValue(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), retKey, value)
      Else
        SetValue(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), retKey, value)
      End If
    End If
  End Sub

  ''' <summary>
  ''' レジストリに値を登録する
  ''' </summary>
  ''' <param name="key">キー名</param>
  ''' <param name="value">レジストリに登録する値</param>
  ''' <param name="confPath">設定パス</param>
  Private Sub SetValue(confPath As String, key As String, value As String)
    ' Ensures the folder chain exists before reading or writing, so the first save on a new
    ' machine still works.
    Dim confFile As String = GetSettingFileFullPath(confPath)
    MakeDirectory(confFile)
    ' Loads the existing file so that WriteXml below keeps all other settings; only one column's
    ' value changes.
    Using table As New DataSet
      If File.Exists(confFile) Then
        table.ReadXml(confFile)
      Else
        ' The DataSet name becomes the XML root element of a newly created file.
        table.DataSetName = REG_SEC_KEY
      End If

      If Not table.Tables.Contains(REG_TABLE_NAME) Then
        table.Tables.Add(REG_TABLE_NAME)
      End If

      If Not table.Tables(REG_TABLE_NAME).Columns.Contains(key) Then
        ' New columns are typed String. An existing row gets DBNull in the new column until it is
        ' set.
        table.Tables(REG_TABLE_NAME).Columns.Add(key, GetType(String))
      End If

      ' All settings share row 0. Without a row there would be nothing for the assignment below to
      ' write into.
      If table.Tables(REG_TABLE_NAME).Rows.Count = 0 Then
        'データなしの場合にデフォルト行(1行)を追加しておかないと書き込み時にエラーが発生するよう
        Dim addRow As DataRow = table.Tables(REG_TABLE_NAME).NewRow()
        table.Tables(REG_TABLE_NAME).Rows.Add(addRow)
      End If

      table.Tables(REG_TABLE_NAME).Rows(0).Item(key) = value

      ' Rewrites the whole file from the DataSet, replacing the previous contents.
      table.WriteXml(confFile)
    End Using
  End Sub

  ''' <summary>
  ''' Creates the whole chain of missing folders, so Tortevex and ItsTsuhan7 both appear on first
  ''' write.
  ''' </summary>
  Private Sub MakeDirectory(fullpath As String)
    ' Takes the folder part of the file path, for example "<folder>\Tortevex\ItsTsuhan7".
    Dim dirpath As String = Path.GetDirectoryName(fullpath)
    If Directory.Exists(dirpath) Then
      Return
    End If

    ' CreateDirectory also makes any missing parent folders.
    Directory.CreateDirectory(dirpath)
  End Sub
  ''' <summary>
  ''' Creates and returns the per-user folder that holds the settings file, with no trailing
  ''' separator, for example "&lt;AppData&gt;\Tortevex\ItsTsuhan7".
  ''' </summary>
  Public Shared Function GetApplicationDir() As String
    ' Only the per-user folder is created here; the common folder is made by MakeDirectory on the
    ' first shared write.
    Dim appath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
    appath = appath & "\Tortevex"
    If Not Directory.Exists(appath) Then
      Directory.CreateDirectory(appath)
    End If
    ' Uses REG_SEC_KEY as the folder name, which matches the literal in GetSettingFileFullPath.
    appath = appath & "\" & REG_SEC_KEY
    If Not Directory.Exists(appath) Then
      Directory.CreateDirectory(appath)
    End If

    Return appath
  End Function

End Class
