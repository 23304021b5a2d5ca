' Keeps application settings as string columns of one row in an XML file named tsuhan.conf. One
' copy is kept per user under the roaming application data folder and one for the machine under
' the common application data folder. The public GetValue and SetValue overloads turn a REGKEY
' member, or a caller-given name, into a column name and then pick the file: a per-user file that
' already has that column wins. Otherwise reads fall back to the machine file, while writes go to
' the machine file only for a fixed set of keys and to the per-user file for the rest. Every call
' reloads the whole file through a DataSet, and every write rewrites it.
Imports System.IO
Imports System.Environment

''' <summary>
''' レジストリ操作クラス
''' </summary>
''' <remarks></remarks>
Public Class Setting
    ''' <summary>
    ''' Settings file name inside each Tortevex\ItsTsuhan7 folder; the same name is used under the
    ''' user profile and the machine-wide data folder.
    ''' </summary>
    Private Const SETTING_FILE As String = "tsuhan.conf"
    ''' <summary>
    ''' Folder names under the data folder. GetApplicationDir joins them, and REG_SEC_KEY also
    ''' becomes the DataSetName, and so the XML root element, of a newly created settings file.
    ''' </summary>
    Public Const REG_APP_KEY As String = "Tortevex"
    Public Const REG_SEC_KEY As String = "ItsTsuhan7"
    ''' <summary>
    ''' Name of the DataTable, and so of the repeated XML element, that holds the settings; each
    ''' setting is a column, and only row 0 is read or written.
    ''' </summary>
    Private Const REG_TABLE_NAME As String = "REG"

    ''' <summary>
    ''' Each value is a column name in the REG table, reached through the REGKEY Selects below.
    ''' Renaming one leaves values already saved under the old name unread, since nothing carries
    ''' them over.
    ''' </summary>
    Public Const REG_KEY_BMAIL_MDB As String = "BDBPath"
    Public Const REG_KEY_BMAIL_ATTACH As String = "AttachPath"
    Public Const REG_KEY_BMAIL_TIMEOUT As String = "TimeOut"
    Public Const REG_KEY_BMAIL_SAVEPATH As String = "SavePathB"
    Public Const REG_KEY_TSUHAN_SAVEPATH As String = "SavePathT"
    Public Const REG_KEY_TSUHAN_MDB As String = "TDBPath"
    Public Const REG_KEY_ESHOP_MDB As String = "DBPath"
    Public Const REG_KEY_ESHOP_TAX As String = "Tax"
    Public Const REG_KEY_BMAIL_AUTODELETE As String = "AutoDelete"
    Public Const REG_KEY_BMAIL_WAVEFILE As String = "WaveFile"
    Public Const REG_KEY_SENDLOG As String = "SendLog"
    Public Const REG_KEY_GETLOG As String = "GetLog"
    Public Const REG_KEY_LOGPATH As String = "LogPath"
    Public Const REG_KEY_NOTATTACH As String = "NoAttach"
    Public Const REG_KEY_SENDBOX As String = "SendBox"
    Public Const REG_KEY_SENDPREVIEW As String = "SendPreview"
    Public Const REG_KEY_PREVSIWAKE As String = "PrevSiwake"
    Public Const REG_KEY_PREVTEMPLATE As String = "PrevTemplate"
    Public Const REG_KEY_REPORT_MDB As String = "RDbPath"
    Public Const REG_KEY_BACKUP_PATH As String = "BackUpPath"

    ''' <summary>
    ''' Private, so outside callers reach these names only through the matching REGKEY members.
    ''' </summary>
    Private Const REG_KEY_UIDLPATH As String = "UidlPath"
    Private Const REG_KEY_WINDOWSIZE As String = "WindowSize"
    Private Const REG_KEY_WINDOWSIZE_INDEX As String = "WindowSizeIndex"
    Private Const REG_KEY_SELECTEDSHOP As String = "SelectedShop"
    Private Const REG_KEY_PREVLOGINUSER As String = "PrevLoginUser"
    Private Const REG_KEY_SEARCHMODE As String = "SearchMode"
    Private Const REG_KEY_SEARCHWINDOW As String = "SearchWindow"
    Private Const REG_KEY_SEARCHWINDOWPOS As String = "SearchWindowPos"
    Private Const REG_KEY_DMKBNINITVALUE As String = "DMKbnInitValue"

    ''' <summary>
    ''' No REGKEY member maps to CustExportH or ItemExportH, so they are stored only through a
    ''' userKeyName; RFormatPath is mapped by RegReportFormat.
    ''' </summary>
    Public Const REG_KEY_CUSTEXPORT_HEADER As String = "CustExportH"
    Public Const REG_KEY_ITEMEXPORT_HEADER As String = "ItemExportH"
    Public Const REG_KEY_REPORTFORMAT As String = "RFormatPath"

    Public Const REG_KEY_SIWAKE_SKIPOVERFLOWFIELD As String = "SiwakeSkipOverFlowMsg"

    Public Const REG_KEY_LIST_SORT As String = "ListSort"

    ''' <summary>
    ''' No REGKEY member maps to these two names, so they are read and written only when passed as
    ''' userKeyName.
    ''' </summary>
    Public Const REG_KEY_SHIPPLANLIST_DATE As String = "ShipPlanListDate"
    Public Const REG_KEY_SHIPPLANLIST_SYUDATE As String = "ShipPlanListSyuDate"

    ''' <summary>
    ''' 取込み後に移動する出荷場所サブディレクトリ
    ''' </summary>
    ''' <remarks></remarks>
    Public Const ICATSPATH_REG_KEY As String = "ICatsPath"
    ''' <summary>
    ''' Like ICatsPath, none of these names has a REGKEY member, so they go through the Case Else
    ''' branches with the name passed as userKeyName.
    ''' </summary>
    Public Const EHIDENPATH_REG_KEY As String = "EHidenPath"
    Public Const WELLNETPATH_REG_KEY As String = "WellNetPath"
    Public Const NPURIAGEPATH_REG_KEY As String = "NPUriagePath"
    Public Const NPSYUKKAPATH_REG_KEY As String = "NPSyukkaPath"
    Public Const YUPACKPATH_REG_KEY As String = "YupackPath"
    Public Const ABURIAGEPATH_REG_KEY As String = "ABUriagePath"
    Public Const ABSYUKKAPATH_REG_KEY As String = "ABSyukkaPath"
    Public Const AMAZONPATH_REG_KEY As String = "AmazonSyukkaPath"
    Public Const AMAZONSHOP_REG_KEY As String = "AmazonShop"
    Public Const CUSCSVPATH_REG_KEY As String = "CusCsvPath"
    Public Const USERID_KEYWORD As String = "ItsTsuhan7"
    ''' <summary>
    ''' The RegUserKey branch of SetValue writes the column "UserKey", not this name.
    ''' </summary>
    Public Const USERID_REG_KEY As String = "UserId"

    ''' <summary>
    ''' レジストリのキーに対する文字列設定値を取得する
    ''' </summary>
    ''' <param name="keyName">キー名称</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetValue(ByVal keyName As REGKEY) As String
        ' An empty default and no user key mean that a missing or empty value comes back as
        ' String.Empty. Any REGKEY without a case in the full overload also returns String.Empty
        ' at once.
        Return GetValue(keyName, String.Empty, String.Empty)
    End Function

    ''' <summary>
    ''' レジストリのキーに対する文字列設定値を取得する
    ''' </summary>
    ''' <param name="keyName">キー名称</param>
    ''' <param name="defaultValue">存在しない場合に返却するデフォルト値</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetValue(ByVal keyName As REGKEY, ByVal defaultValue As String) As String
        ' Passes no user key, so only REGKEY members with a case in the full overload can be read
        ' this way.
        Return GetValue(keyName, defaultValue, String.Empty)
    End Function

    ''' <summary>
    ''' レジストリのキーに対する文字列設定値を取得する
    ''' </summary>
    ''' <param name="keyName">キー名称</param>
    ''' <param name="defaultValue">存在しない場合に返却するデフォルト値</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetValue(ByVal keyName As REGKEY, ByVal defaultValue As String, ByVal userKeyName As String) As String
        ' Maps the enum member to its column name. A member without a case here, such as
        ' RegNoSelect, RegPop3SessCnt or RegUserKey, goes to Case Else, where userKeyName becomes
        ' the column name if one is given.
        Dim SubKey As String

        Select Case keyName
            Case REGKEY.RegBDbPath
                SubKey = REG_KEY_BMAIL_MDB
            Case REGKEY.RegAttachPath
                SubKey = REG_KEY_BMAIL_ATTACH
            Case REGKEY.RegTimeOut
                SubKey = REG_KEY_BMAIL_TIMEOUT
            Case REGKEY.RegSavePathB
                SubKey = REG_KEY_BMAIL_SAVEPATH
            Case REGKEY.RegSavePathT
                SubKey = REG_KEY_TSUHAN_SAVEPATH
            Case REGKEY.RegTDbPath
                SubKey = REG_KEY_TSUHAN_MDB
            Case REGKEY.RegDbPath
                SubKey = REG_KEY_ESHOP_MDB
            Case REGKEY.RegTax
                SubKey = REG_KEY_ESHOP_TAX
            Case REGKEY.RegAutoDelete
                SubKey = REG_KEY_BMAIL_AUTODELETE
            Case REGKEY.RegWaveFile
                SubKey = REG_KEY_BMAIL_WAVEFILE
            Case REGKEY.RegSendLog
                SubKey = REG_KEY_SENDLOG
            Case REGKEY.RegGetLog
                SubKey = REG_KEY_GETLOG
            Case REGKEY.RegLogPath
                SubKey = REG_KEY_LOGPATH
            Case REGKEY.RegNoAttach
                SubKey = REG_KEY_NOTATTACH
            Case REGKEY.RegSendBox
                SubKey = REG_KEY_SENDBOX
            Case REGKEY.RegSendPreview
                SubKey = REG_KEY_SENDPREVIEW
            Case REGKEY.RegPrevSiwake
                SubKey = REG_KEY_PREVSIWAKE
            Case REGKEY.RegPrevTemplate
                SubKey = REG_KEY_PREVTEMPLATE
            Case REGKEY.RegRDbPath
                SubKey = REG_KEY_REPORT_MDB
            Case REGKEY.BackUpPath
                SubKey = REG_KEY_BACKUP_PATH
            Case REGKEY.RegUidlPath
                SubKey = REG_KEY_UIDLPATH
            Case REGKEY.RegWindowSize
                SubKey = REG_KEY_WINDOWSIZE
            Case REGKEY.RegWindowSizeIndex
                SubKey = REG_KEY_WINDOWSIZE_INDEX
            Case REGKEY.RegSelectedShop
                SubKey = REG_KEY_SELECTEDSHOP
            Case REGKEY.RegPrevLoginUser
                SubKey = REG_KEY_PREVLOGINUSER
            Case REGKEY.RegSearchMode
                SubKey = REG_KEY_SEARCHMODE
            Case REGKEY.RegSearchWindow
                SubKey = REG_KEY_SEARCHWINDOW
            Case REGKEY.RegSearchWindowPos
                SubKey = REG_KEY_SEARCHWINDOWPOS
            Case REGKEY.RegDMKbnInitValue
                SubKey = REG_KEY_DMKBNINITVALUE
            Case REGKEY.RegReportFormat
                SubKey = REG_KEY_REPORTFORMAT
            Case REGKEY.RegSiwakeSkipOverflowMsg
                SubKey = REG_KEY_SIWAKE_SKIPOVERFLOWFIELD
            Case REGKEY.RegListSort
                SubKey = REG_KEY_LIST_SORT
            Case Else
                ' With no name to look up, defaultValue is not applied either: the result is
                ' String.Empty even when a default was passed.
                If String.IsNullOrEmpty(userKeyName) Then
                    Return String.Empty
                Else
                    SubKey = userKeyName
                End If
        End Select

        Dim ret As String = String.Empty
        ' The per-user file is chosen only when it already holds a column of this name, whatever
        ' that column's value is; otherwise the machine file is read. Example: the per-user Tax
        ' column is present but empty, the machine Tax holds "8", and the default is "5". The call
        ' returns "5", because the empty per-user value shadows the machine one and is then
        ' replaced by the default.
        If CheckExist(GetFolderPath(SpecialFolder.ApplicationData), SubKey) = True Then
            ret = GetValue(GetFolderPath(SpecialFolder.ApplicationData), SubKey, defaultValue)
        Else
            ' The machine file is read even when it does not exist; the private GetValue then
            ' returns defaultValue.
            ret = GetValue(GetFolderPath(SpecialFolder.CommonApplicationData), SubKey, defaultValue)
        End If

        Return ret
    End Function

    ''' <summary>
    '''本来のレジストリ設定には存在しない項目をファイルにて管理する関数群
    ''' </summary>
    ''' <param name="confPath"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetSettingFileFullPath(ByRef confPath As String) As String
        ' The folder names repeat REG_APP_KEY and REG_SEC_KEY, and GetApplicationDir builds the
        ' same folder; change them together or settings are looked for in another place. Example:
        ' confPath "C:\Users\a\AppData\Roaming" gives
        ' "C:\Users\a\AppData\Roaming\Tortevex\ItsTsuhan7\tsuhan.conf".
        Return confPath + "\Tortevex\ItsTsuhan7\" + SETTING_FILE
    End Function
    ''' <summary>
    ''' True only when the file exists, has the REG table and that table has the column; the value
    ''' itself is not checked. Malformed XML makes ReadXml throw to the caller.
    ''' </summary>
    Private Function CheckExist(ByVal confPath As String, ByVal key As String) As Boolean
        Dim filePath As String = GetSettingFileFullPath(confPath)

        If System.IO.File.Exists(filePath) = True Then
            Using ds As New DataSet
                ds.ReadXml(filePath)
                If ds.Tables.Contains(REG_TABLE_NAME) = True Then
                    If ds.Tables(REG_TABLE_NAME).Columns.Contains(key) = True Then
                        Return True
                    End If
                End If
            End Using
        End If
        Return False
    End Function

    ''' <summary>
    ''' Opens the file only to read it. The file is written without a schema, so ReadXml infers the
    ''' columns from the elements and every column reads back as a string.
    ''' </summary>
    Private Function GetValue(ByVal confPath As String, ByVal key As String, ByVal defaultValue As String) As String
        Dim result As String = String.Empty

        Dim filePath As String = GetSettingFileFullPath(confPath)
        If System.IO.File.Exists(filePath) = True Then
            Using ds As New DataSet
                ds.ReadXml(filePath)
                If ds.Tables.Contains(REG_TABLE_NAME) = True Then
                    If ds.Tables(REG_TABLE_NAME).Columns.Contains(key) = True Then
                        ' Rows(0) relies on the table holding a row, which the private SetValue
                        ' always adds before saving. A DBNull item gives an empty string through
                        ' ToString and so ends in the default below.
                        result = StringLib.NullToEmpty(ds.Tables(REG_TABLE_NAME).Rows(0).Item(key).ToString())
                    End If
                End If
            End Using
        End If

        ' A missing file, table or column and an empty stored value all fall through to
        ' defaultValue, so a stored empty string cannot be told apart from an unset one.
        If String.IsNullOrEmpty(result) Then
            result = defaultValue
        End If

        Return result
    End Function

    ''' <summary>
    ''' レジストリのキーに対する文字列設定値を設定する
    ''' </summary>
    ''' <param name="keyName">キー名称</param>
    ''' <param name="value">設定する値</param>
    ''' <remarks></remarks>
    Public Sub SetValue(ByVal keyName As REGKEY, ByVal value As String)
        ' Passes no user key, so a REGKEY without a case in the full overload is silently not
        ' written.
        SetValue(keyName, value, String.Empty)
    End Sub

    ''' <summary>
    ''' レジストリのキーに対する文字列設定値を設定する
    ''' </summary>
    ''' <param name="keyName">キー名称</param>
    ''' <param name="value">設定する値</param>
    ''' <remarks></remarks>
    Public Sub SetValue(ByVal keyName As REGKEY, ByVal value As String, ByVal userKeyName As String)
        ' Same mapping as the reading GetValue, plus RegUserKey, which is stored under the column
        ' name "UserKey".
        Dim SubKey As String

        Select Case keyName
            Case REGKEY.RegBDbPath
                SubKey = REG_KEY_BMAIL_MDB
            Case REGKEY.RegAttachPath
                SubKey = REG_KEY_BMAIL_ATTACH
            Case REGKEY.RegTimeOut
                SubKey = REG_KEY_BMAIL_TIMEOUT
            Case REGKEY.RegSavePathB
                SubKey = REG_KEY_BMAIL_SAVEPATH
            Case REGKEY.RegSavePathT
                SubKey = REG_KEY_TSUHAN_SAVEPATH
            Case REGKEY.RegTDbPath
                SubKey = REG_KEY_TSUHAN_MDB
            Case REGKEY.RegDbPath
                SubKey = REG_KEY_ESHOP_MDB
            Case REGKEY.RegTax
                SubKey = REG_KEY_ESHOP_TAX
            Case REGKEY.RegAutoDelete
                SubKey = REG_KEY_BMAIL_AUTODELETE
            Case REGKEY.RegWaveFile
                SubKey = REG_KEY_BMAIL_WAVEFILE
            Case REGKEY.RegSendLog
                SubKey = REG_KEY_SENDLOG
            Case REGKEY.RegGetLog
                SubKey = REG_KEY_GETLOG
            Case REGKEY.RegLogPath
                SubKey = REG_KEY_LOGPATH
            Case REGKEY.RegNoAttach
                SubKey = REG_KEY_NOTATTACH
            Case REGKEY.RegSendBox
                SubKey = REG_KEY_SENDBOX
            Case REGKEY.RegSendPreview
                SubKey = REG_KEY_SENDPREVIEW
            Case REGKEY.RegPrevSiwake
                SubKey = REG_KEY_PREVSIWAKE
            Case REGKEY.RegPrevTemplate
                SubKey = REG_KEY_PREVTEMPLATE
            Case REGKEY.RegRDbPath
                SubKey = REG_KEY_REPORT_MDB
            Case REGKEY.BackUpPath
                SubKey = REG_KEY_BACKUP_PATH
            Case REGKEY.RegUidlPath
                SubKey = REG_KEY_UIDLPATH
            Case REGKEY.RegWindowSize
                SubKey = REG_KEY_WINDOWSIZE
            Case REGKEY.RegWindowSizeIndex
                SubKey = REG_KEY_WINDOWSIZE_INDEX
            Case REGKEY.RegSelectedShop
                SubKey = REG_KEY_SELECTEDSHOP
            Case REGKEY.RegPrevLoginUser
                SubKey = REG_KEY_PREVLOGINUSER
            Case REGKEY.RegSearchMode
                SubKey = REG_KEY_SEARCHMODE
            Case REGKEY.RegSearchWindow
                SubKey = REG_KEY_SEARCHWINDOW
            Case REGKEY.RegSearchWindowPos
                SubKey = REG_KEY_SEARCHWINDOWPOS
            Case REGKEY.RegDMKbnInitValue
                SubKey = REG_KEY_DMKBNINITVALUE
            Case REGKEY.RegUserKey
                SubKey = "UserKey"
            Case REGKEY.RegSiwakeSkipOverflowMsg
                SubKey = REG_KEY_SIWAKE_SKIPOVERFLOWFIELD
            Case REGKEY.RegListSort
                SubKey = REG_KEY_LIST_SORT
            Case REGKEY.RegReportFormat
                SubKey = REG_KEY_REPORTFORMAT
            Case Else
                ' Without a name nothing is written and no error is raised.
                If String.IsNullOrEmpty(userKeyName) Then
                    Return
                Else
                    SubKey = userKeyName
                End If
        End Select
        ' A column already present in the per-user file keeps the setting per user, even for keys
        ' that would otherwise go to the machine file. This matches GetValue, which reads that
        ' same column first.
        If CheckExist(GetFolderPath(SpecialFolder.ApplicationData), SubKey) = True Then
            SetValue(GetFolderPath(SpecialFolder.ApplicationData), SubKey, value)
        Else
            ' A key is placed by kind only when the per-user file lacks it. These enum members and
            ' the names ConnectString and ResouceMode are shared by all users; all others go per
            ' user. Example: SetValue(RegDbPath, "x") with no DBPath column in the per-user file
            ' writes to the machine file. A later GetValue(RegDbPath) finds it there because the
            ' per-user file still lacks the column.
            Dim isMachineSetting As Boolean = False
            Select Case keyName
                Case REGKEY.RegAttachPath, _
                     REGKEY.RegDbPath, _
                     REGKEY.RegSendBox, _
                     REGKEY.RegLogPath, _
                     REGKEY.RegUidlPath, _
                     REGKEY.RegUserKey

                    isMachineSetting = True
                Case Else
                    ' Compared without regard to case against SubKey, so these apply when the name
                    ' arrives as userKeyName with a REGKEY that has no case above.
                    If String.Compare(SubKey, "ConnectString", True) = 0 Then
                        isMachineSetting = True
                    ElseIf String.Compare(SubKey, "ResouceMode", True) = 0 Then
                        isMachineSetting = True
                    End If
            End Select
            If isMachineSetting = True Then
                SetValue(GetFolderPath(SpecialFolder.CommonApplicationData), SubKey, value)
            Else
                SetValue(GetFolderPath(SpecialFolder.ApplicationData), SubKey, value)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Load, change one column and save: the whole file is read, one value is set in row 0, and the
    ''' file is rewritten, so every other setting in it is kept.
    ''' </summary>
    Private Sub SetValue(ByVal confPath As String, ByVal key As String, ByVal value As String)
        Dim filePath As String = GetSettingFileFullPath(confPath)
        ' Creates the Tortevex\ItsTsuhan7 folder, with any missing parents, before the first
        ' write.
        MakeDirectory(filePath)

        Using ds As New DataSet
            If System.IO.File.Exists(filePath) = True Then
                ds.ReadXml(filePath)
            Else
                ' Sets the root element name for a new file; an existing file keeps the root it
                ' was read with.
                ds.DataSetName = REG_SEC_KEY
            End If

            ' Table, column and row are each created on demand, so the first write to a missing or
            ' empty file builds the whole layout.
            If ds.Tables.Contains(REG_TABLE_NAME) = False Then ds.Tables.Add(REG_TABLE_NAME)
            If ds.Tables(REG_TABLE_NAME).Columns.Contains(key) = False Then _
                ds.Tables(REG_TABLE_NAME).Columns.Add(key, GetType(String))

            ' Only one row is kept; if none exists, a blank row is added so that the assignment
            ' below has a target.
            If ds.Tables(REG_TABLE_NAME).Rows.Count = 0 Then
                Dim dr As DataRow = ds.Tables(REG_TABLE_NAME).NewRow()
                ds.Tables(REG_TABLE_NAME).Rows.Add(dr)
            End If
            ds.Tables(REG_TABLE_NAME).Rows(0).Item(key) = value

            ' WriteXml writes the data without a schema, and GetValue relies on ReadXml inferring
            ' the columns back from the elements.
            ds.WriteXml(filePath)
        End Using
    End Sub

    ''' <summary>
    ''' Takes the settings file path, not a folder, and creates only its directory part when that
    ''' directory is missing.
    ''' </summary>
    Private Sub MakeDirectory(ByVal fullpath As String)
        Dim dir As String = Path.GetDirectoryName(fullpath)
        If Directory.Exists(dir) = True Then Return

        Directory.CreateDirectory(dir)
    End Sub

    ''' <summary>
    ''' Shared, so it needs no instance. Returns the per-user settings folder without a trailing
    ''' separator and creates each level if needed, e.g.
    ''' "C:\Users\a\AppData\Roaming\Tortevex\ItsTsuhan7".
    ''' </summary>
    Public Shared Function GetApplicationDir() As String
        Dim dir As String = GetFolderPath(Environment.SpecialFolder.ApplicationData)

        dir += "\" + REG_APP_KEY
        If Directory.Exists(dir) = False Then
            Directory.CreateDirectory(dir)
        End If

        dir += "\" + REG_SEC_KEY
        If Directory.Exists(dir) = False Then
            Directory.CreateDirectory(dir)
        End If
        Return dir
    End Function

    ''' <summary>
    ''' REG_UP_CLS：アップデートレジストリ用定数クラス<br/>
    ''' ※ アップデートレジストリの値のキー定数を設定します。
    ''' </summary>
    Public Enum REGKEY
        ''' <summary>
        ''' This class writes only the mapped column names to the file, never these numbers.
        ''' RegNoSelect and RegPop3SessCnt have no case in either Select, so they are stored only
        ''' through a userKeyName.
        ''' </summary>
        RegNoSelect = 0
        RegBDbPath = 1           ' "BDBPath"
        RegAttachPath = 2        ' "AttachPath"
        RegTimeOut = 3           ' "TimeOut"
        RegSavePathB = 4         ' "SavePathB"
        RegSavePathT = 5         ' "SavePathT"
        RegTDbPath = 6           ' "TDBPath"
        RegDbPath = 7            ' "DBPath"
        RegTax = 8               ' "Tax"
        RegAutoDelete = 9        ' "AutoDelete"
        RegWaveFile = 10         ' "WaveFile"
        RegSendLog = 11          ' "SendLog"
        RegGetLog = 12           ' "GetLog"
        RegLogPath = 13          ' "LogPath"
        RegNoAttach = 14         ' "NoAttach"
        RegSendBox = 15          ' "SendBox"
        RegSendPreview = 16      ' "SendPreview"
        RegPrevSiwake = 17       ' "PrevSiwake"
        RegPrevTemplate = 18     ' "PrevTemplate"
        RegRDbPath = 19          ' "RDbPath"
        BackUpPath = 20          ' "BackUpPath"
        RegUidlPath = 21         ' "UidlPath"
        RegWindowSize = 22       ' "WindowSize"
        RegWindowSizeIndex = 23  ' "WindowSizeIndex"
        RegSelectedShop = 24     ' "SelectedShop"
        RegPrevLoginUser = 25    ' "PrevLoginUser"
        RegSearchMode = 26       ' "SearchMode"
        RegSearchWindow = 27
        RegSearchWindowPos = 28  ' 検索ウィンドウの位置
        RegDMKbnInitValue = 29
        ''' <summary>
        ''' SetValue stores this member under "UserKey", while GetValue has no case for it, so
        ''' reading it back needs userKeyName "UserKey".
        ''' </summary>
        RegUserKey = 30          ' ユーザーID
        RegPop3SessCnt = 31
        RegReportFormat = 32    ' レポジトリ帳票Indexファイルパス
        RegSiwakeSkipOverflowMsg = 33   '仕分けスキップ項目取込オーバーメッセージ
        RegListSort = 34
    End Enum

End Class
