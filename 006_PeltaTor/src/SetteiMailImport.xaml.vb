' Imports a comma-delimited export file into the SIWAKE, FIELD and SENDTMPL tables through the
' shared Database object, all within one transaction. btnImport_Click checks the path, turns the
' transaction flag on, calls ImportData, and clears the flag when ImportData succeeds or calls
' RollBack if it throws. ImportData reads one record at a time and branches on the first field. FH
' rows write SIWAKE and clear that format's FIELD rows, FD rows write FIELD only for formats an
' earlier FH row in the same file accepted, and TD rows write SENDTMPL. When a name already
' exists, the user chooses to overwrite, rename or skip, so FD rows must come after their FH row.
Imports System.Text
Imports System.IO
Imports System.Windows
Imports System.Windows.Input
Imports Tortevex.Tsuhan.Data
Imports Tortevex.Tsuhan.Common

Public Class SetteiMailImport

#Region "変数"
    ''' <summary>
    ''' Database passed in by the caller; this window sets its Transaction flag and runs every query
    ''' through it, so the caller's object is shared.
    ''' </summary>
    Private _db As Database = Nothing
    ''' <summary>
    ''' Supplies the Encoding used by TextFieldParser to read the import file.
    ''' </summary>
    Private sjisEnc As New ShiftJis
#End Region

    ''' <summary>
    ''' The window cannot be used without a Database, because every import and existence check goes
    ''' through _db.
    ''' </summary>
    Public Sub New(ByRef db As Database)
        ' この呼び出しは、デザイナーで必要です。
        InitializeComponent()
        _db = db
        ' InitializeComponent() 呼び出しの後で、初期化を追加してください。
    End Sub

    ''' <summary>
    ''' フォームロード
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub SetteiMailImport_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        InitialScreen()
    End Sub

    ''' <summary>
    ''' 初期化
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitialScreen()
        ' The default path is the user's desktop folder plus a fixed file name, so the field is
        ' never empty on first show.
        txtFile.Text = System.Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory)
        txtFile.Text &= "\expdata.it5"
    End Sub

    ''' <summary>
    ''' 閉じるボタン押下時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnClose_Click(sender As Object, e As RoutedEventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' 取込ボタン押下時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnImport_Click(sender As Object, e As RoutedEventArgs) Handles btnImport.Click
        ' 取込ファイルチェック
        If String.IsNullOrEmpty(txtFile.Text) Then
            ' Checks run before the cursor or transaction are touched, so an early Return leaves
            ' nothing to undo.
            MessageBoxEx.Show(Me, "取込ファイルを指定して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Return
        End If

        If File.Exists(txtFile.Text) = False Then
            ' Only existence is checked here; a file that exists but cannot be read fails inside
            ' ImportData and goes to the rollback path.
            MessageBoxEx.Show(Me, txtFile.Text & " が存在しません。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Return
        End If

        ' マウスカーソル退避
        Dim cur As Cursor = Me.Cursor
        ' The old cursor was saved in cur so that Finally can restore it on both success and
        ' failure.
        Me.Cursor = Cursors.Wait

        ' The transaction flag is set before ImportData and cleared only after ImportData returns
        ' normally. Any exception, including a prompt that leads to a database error partway
        ' through the file, reaches RollBack instead.
        Try
            ' マウスカーソル
            Me.Cursor = Cursors.Wait

            ' トランザクション開始
            _db.Transaction = True

            ' 処理本体
            ImportData()

            _db.Transaction = False
            ' 正常終了
            MessageBoxEx.Show(Me, "終了しました。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Information)
        Catch ex As Exception
            ' ロールバック
            _db.RollBack()

            ' エラー終了
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
            ' After an error the window stays open so the user can correct the path and retry.
            ' Only the success path reaches Me.Close.
            Return
        Finally
            ' マウスカーソル復帰
            Me.Cursor = cur
        End Try

        ' 閉じる
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens a file picker that starts from the current text box path and writes the chosen path
    ''' back into it.
    ''' </summary>
    Private Sub btnPath_Click(sender As Object, e As RoutedEventArgs) Handles btnPath.Click
        Try
            Dim ofd As New Microsoft.Win32.OpenFileDialog()
            ofd.DefaultExt = ".it5"
            If String.IsNullOrEmpty(txtFile.Text) = False Then
                Try
                    ' Path.GetDirectoryName and GetFileName can throw on a malformed path. In that
                    ' case the dialog falls back to the working directory with no preset name.
                    ofd.InitialDirectory = Path.GetDirectoryName(txtFile.Text)
                    ofd.FileName = Path.GetFileName(txtFile.Text)
                Catch
                    ofd.InitialDirectory = Directory.GetCurrentDirectory()
                    ofd.FileName = String.Empty
                End Try
            Else
                ofd.InitialDirectory = Directory.GetCurrentDirectory()
                ofd.FileName = String.Empty
            End If
            ofd.FilterIndex = 1
            ' Two filter entries, the export extension and all files. FilterIndex 1 selects the
            ' first entry.
            ofd.Filter = "ｴｸｽﾎﾟｰﾄﾌｧｲﾙ (*.it5) |*.it5|全て (*.*) |*.*"
            ofd.CheckFileExists = True
            ofd.Multiselect = False
            ofd.ReadOnlyChecked = False
            ofd.RestoreDirectory = True
            ofd.ShowReadOnly = False
            ofd.ValidateNames = True
            ofd.Title = "取込"
            ' ShowDialog returns a nullable Boolean, so the text box changes only on an explicit
            ' True and not on cancel or Nothing.
            If ofd.ShowDialog(Me) = True Then
                txtFile.Text = ofd.FileName
            End If
        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    ''' <summary>
    ''' データ取込
    ''' </summary>
    ''' <remarks></remarks>

    Private Sub ImportData()
        ' Quoted fields are honoured and whitespace is kept, so values come through exactly as
        ' exported apart from the tag substitution that follows.
        Using tp As New FileIO.TextFieldParser(txtFile.Text, sjisEnc.Encoding)
            tp.TextFieldType = FileIO.FieldType.Delimited
            With tp
                .Delimiters = New String() {","}
                .HasFieldsEnclosedInQuotes = True
                .TrimWhiteSpace = False

                Dim fields() As String
                Dim iLoop As Integer = 0
                ' Reused for every date column; TryParse overwrites it on each call.
                Dim parsedDate As DateTime = Nothing
                Dim sql As New StringBuilder
                ' Per-FH-row decision: True only when the row will be inserted.
                Dim import As Boolean = False

                Dim fmtName As String = String.Empty
                Dim useCurrent As Boolean = False
                Dim tmplId As String = String.Empty

                ' Format names accepted in this file; FD rows for any name not in this list are
                ' dropped.
                Dim fmtUseList As New List(Of String)
                ' Maps a source format name to the name the user typed on rename, so later FD rows
                ' follow the rename.
                Dim fmt_rename As New Dictionary(Of String, String)

                While Not .EndOfData
                    fields = .ReadFields
                    ' Tags are restored before dispatch, so every field, including the record type
                    ' in fields(0), is compared after substitution.
                    Call ReplaceExportTag(fields)

                    ' Record types other than FH, FD and TD match no Case and are skipped
                    ' silently.
                    Select Case fields(0)
                        Case "FH"
                            '出力形式ヘッダー

                            ' 仕訳データ
                            ' フォーマット名でレコード特定し削除
                            import = False
                            ' The existence check reads the database inside the open transaction,
                            ' so a format inserted by an earlier FH row in the same file also
                            ' counts as existing.
                            If IsExistSiwakeFormat(fields(1)) Then
                                Select Case MessageBoxEx.Show(Me, "仕訳フォーマット「" & fields(1) & "」が既に登録されています。上書きしますか？" & vbCrLf &
                                                              "はい：上書き" & vbCrLf &
                                                              "いいえ：別名で登録" & vbCrLf &
                                                              "ｷｬﾝｾﾙ：スキップする", Me.Title, MessageBoxButton.YesNoCancel, MessageBoxImage.Question)
                                    ' Overwrite: existing SIWAKE rows for this name are deleted
                                    ' first, so the insert below replaces rather than duplicates
                                    ' them.
                                    Case MessageBoxResult.Yes
                                        sql.Length = 0
                                        sql.AppendFormat("DELETE FROM [SIWAKE] WHERE [FMT_NAME] = '{0}'", _db.Escape(fields(1)))
                                        _db.Execute(sql.ToString)

                                        import = True

                                    Case MessageBoxResult.No
' Repeats the prompt until the name is non-blank and unused, or the user chooses to skip. Skipping
' leaves import False, and Cancel matches no Case, which has the same effect.
RenameLoop:
                                        fmtName = InputBox("新しいフォーマット名を入力して下さい。", "差込テンプレート", "")
                                        If String.IsNullOrWhiteSpace(fmtName) Then
                                            If MessageBoxEx.Show(Me, "スキップしますか？", Me.Title, MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then
                                                Exit Select
                                            End If
                                            GoTo RenameLoop
                                        ElseIf IsExistSiwakeFormat(fmtName) Then
                                            MessageBoxEx.Show(Me, fmtName & " は既に登録されています。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
                                            GoTo RenameLoop
                                        End If

                                        ' If the same source name is renamed a second time in one
                                        ' file, the newer name replaces the earlier entry, so the
                                        ' FD rows that follow use the newer name.
                                        fmt_rename(fields(1)) = fmtName
                                        ' The renamed value is written back into fields(1), so the
                                        ' INSERT and the FIELD delete below both use the new name.
                                        fields(1) = fmtName
                                        import = True

                                End Select
                            Else
                                import = True
                            End If

                            If import Then
                                ' A name is listed once even if several FH rows accept it.
                                If fmtUseList.Contains(fields(1)) = False Then
                                    fmtUseList.Add(fields(1))
                                End If

                                sql.Length = 0
                                ' The SELECT is used only for its column schema. Field i maps to
                                ' column i-1 by position. For example, fields {"FH","X","3"}
                                ' produces INSERT INTO [SIWAKE]([col0],[col1]) VALUES('X',3) when
                                ' col1 is numeric. A row with more fields than the table has
                                ' columns throws, and the whole import rolls back.
                                sql.AppendFormat("SELECT * FROM [SIWAKE] WHERE [FMT_NAME] = '{0}'", _db.Escape(fields(1)))
                                Using dSchema As DataTable = _db.Read(sql.ToString)
                                    sql.Length = 0
                                    sql.Append("INSERT INTO [SIWAKE](")
                                    For iLoop = 1 To fields.Length - 1
                                        sql.AppendFormat("[{0}],", dSchema.Columns(iLoop - 1).ColumnName)
                                    Next iLoop
                                    ' Drops the trailing comma left by the column loop; the same
                                    ' step follows the values loop.
                                    sql.Length -= 1
                                    sql.Append(")VALUES(")
                                    For iLoop = 1 To fields.Length - 1
                                        With dSchema.Columns(iLoop - 1)
                                            ' Numeric columns take the result of
                                            ' StringLib.EmptyToZeroD without quotes.
                                            If IsNumericDataType(.DataType) Then
                                                sql.AppendFormat("{0},", StringLib.EmptyToZeroD(fields(iLoop)))
                                            ElseIf dSchema.Columns(iLoop - 1).DataType.Equals(GetType(DateTime)) Then
                                                ' Date columns are normalised to yyyy/MM/dd
                                                ' HH:mm:ss. Empty or unparseable text becomes SQL
                                                ' null rather than failing the row.
                                                If String.IsNullOrEmpty(fields(iLoop)) = False Then
                                                    If DateTime.TryParse(fields(iLoop), parsedDate) Then
                                                        sql.AppendFormat("'{0}',", parsedDate.ToString("yyyy/MM/dd HH:mm:ss"))
                                                    Else
                                                        sql.Append("null,")
                                                    End If
                                                Else
                                                    sql.Append("null,")
                                                End If
                                            Else
                                                ' All other columns are escaped and written as
                                                ' quoted literals.
                                                sql.AppendFormat("'{0}',", _db.Escape(fields(iLoop)))
                                            End If
                                        End With
                                    Next iLoop
                                    sql.Length -= 1
                                    sql.Append(")")
                                    ' SQL実行
                                    _db.Execute(sql.ToString)
                                End Using
                                ' 同名レコード存在すれば削除
                                sql.Length = 0
                                ' Runs even for a new or renamed format, so the FIELD rows for
                                ' this name end up being exactly the FD rows that follow in the
                                ' file.
                                sql.AppendFormat("DELETE FROM [FIELD] WHERE [FMT_NAME] = '{0}'", _db.Escape(fields(1)))
                                _db.Execute(sql.ToString)
                            End If

                        Case "FD"
                            '出力形式詳細

                            If fmt_rename.ContainsKey(fields(4)) Then
                                fields(4) = fmt_rename.Item(fields(4))
                            End If

                            ' FD rows for a skipped format are dropped. The exception is a name
                            ' already accepted by an earlier FH row in this file, because the list
                            ' is never cleared.
                            If fmtUseList.Contains(fields(4)) Then
                                sql.Length = 0
                                sql.Append("SELECT")
                                sql.Append(" *")
                                sql.Append(" FROM [FIELD]")
                                ' The WHERE clause does not change the result, which is used only
                                ' for its column list. The same positional field-to-column mapping
                                ' as in the FH branch applies.
                                sql.AppendFormat(" WHERE [SECTION] = '{0}'", _db.Escape(fields(6)))
                                sql.AppendFormat(" AND [FMT_NAME] = '{0}'", _db.Escape(fields(4)))
                                sql.AppendFormat(" AND [ITEM_NAME] = '{0}'", _db.Escape(fields(1)))
                                Using dSchema As DataTable = _db.Read(sql.ToString)
                                    sql.Length = 0
                                    sql.Append("INSERT INTO [FIELD](")
                                    For iLoop = 1 To fields.Length - 1
                                        sql.AppendFormat("[{0}],", dSchema.Columns(iLoop - 1).ColumnName)
                                    Next iLoop
                                    sql.Length -= 1
                                    sql.Append(")VALUES(")
                                    For iLoop = 1 To fields.Length - 1
                                        With dSchema.Columns(iLoop - 1)
                                            If IsNumericDataType(.DataType) Then
                                                sql.AppendFormat("{0},", StringLib.EmptyToZeroD(fields(iLoop)))
                                            ElseIf dSchema.Columns(iLoop - 1).DataType.Equals(GetType(DateTime)) Then
                                                If String.IsNullOrEmpty(fields(iLoop)) = False Then
                                                    If DateTime.TryParse(fields(iLoop), parsedDate) Then
                                                        sql.AppendFormat("'{0}',", parsedDate.ToString("yyyy/MM/dd HH:mm:ss"))
                                                    Else
                                                        sql.Append("null,")
                                                    End If
                                                Else
                                                    sql.Append("null,")
                                                End If
                                            Else
                                                sql.AppendFormat("'{0}',", _db.Escape(fields(iLoop)))
                                            End If
                                        End With
                                    Next iLoop
                                    sql.Length -= 1
                                    sql.Append(")")
                                    ' SQL実行
                                    _db.Execute(sql.ToString)
                                End Using
                            End If

                        ' Templates have no detail records, so a rename here needs no mapping
                        ' table.
                        Case "TD"
                            '差込テンプレート
                            ' テンプレートID
                            ' 同名があれば置き換え
                            useCurrent = False
                            If IsExistTemplate(fields(1)) Then
                                Select Case MessageBoxEx.Show(Me, "差込テンプレート「" & fields(1) & "」が既に登録されています。上書きしますか？" & vbCrLf &
                                                              "はい：上書き" & vbCrLf &
                                                              "いいえ：別名で登録" & vbCrLf &
                                                              "ｷｬﾝｾﾙ：スキップする", Me.Title, MessageBoxButton.YesNoCancel, MessageBoxImage.Question)
                                    Case MessageBoxResult.Yes
                                        sql.Length = 0
                                        ' Overwrite removes the existing template row before the
                                        ' insert.
                                        sql.AppendFormat("DELETE FROM [SENDTMPL] WHERE [TEMPLATE_ID] = '{0}'", _db.Escape(fields(1)))
                                        _db.Execute(sql.ToString)

                                        useCurrent = True

                                    Case MessageBoxResult.No
RenameLoop2:
                                        ' Same retry loop as the format rename: blank input offers
                                        ' a skip, and a taken ID asks again.
                                        tmplId = InputBox("新しいテンプレートIDを入力して下さい。", "差込テンプレート", "")
                                        If String.IsNullOrWhiteSpace(tmplId) Then
                                            If MessageBoxEx.Show(Me, "スキップしますか？", Me.Title, MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then
                                                Exit Select
                                            End If
                                            GoTo RenameLoop2
                                        ElseIf IsExistTemplate(tmplId) Then
                                            MessageBoxEx.Show(Me, tmplId & " は既に登録されています。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
                                            GoTo RenameLoop2
                                        End If

                                        ' The new ID replaces the first field so that the INSERT
                                        ' uses it.
                                        fields(1) = tmplId
                                        useCurrent = True
                                End Select
                            Else
                                useCurrent = True
                            End If

                            If useCurrent Then
                                sql.Length = 0
                                sql.AppendFormat("SELECT * FROM [SENDTMPL] WHERE [TEMPLATE_ID] = '{0}'", _db.Escape(fields(1)))
                                ' The schema lookup and value typing match the FH branch, with the
                                ' target table SENDTMPL.
                                Using dSchema As DataTable = _db.Read(sql.ToString)
                                    sql.Length = 0
                                    sql.Append("INSERT INTO [SENDTMPL](")
                                    For iLoop = 1 To fields.Length - 1
                                        sql.AppendFormat("[{0}],", dSchema.Columns(iLoop - 1).ColumnName)
                                    Next iLoop
                                    sql.Length -= 1
                                    sql.Append(")VALUES(")
                                    For iLoop = 1 To fields.Length - 1
                                        With dSchema.Columns(iLoop - 1)
                                            If IsNumericDataType(.DataType) Then
                                                sql.AppendFormat("{0},", StringLib.EmptyToZeroD(fields(iLoop)))
                                            ElseIf dSchema.Columns(iLoop - 1).DataType.Equals(GetType(DateTime)) Then
                                                If String.IsNullOrEmpty(fields(iLoop)) = False Then
                                                    If DateTime.TryParse(fields(iLoop), parsedDate) Then
                                                        sql.AppendFormat("'{0}',", parsedDate.ToString("yyyy/MM/dd HH:mm:ss"))
                                                    Else
                                                        sql.Append("null,")
                                                    End If
                                                Else
                                                    sql.Append("null,")
                                                End If
                                            Else
                                                sql.AppendFormat("'{0}',", _db.Escape(fields(iLoop)))
                                            End If
                                        End With
                                    Next iLoop
                                    sql.Length -= 1
                                    sql.Append(")")
                                    ' SQL実行
                                    _db.Execute(sql.ToString)
                                End Using
                            End If
                    End Select
                End While

                ' Closes the parser explicitly; the enclosing Using disposes it in any case,
                ' including when an exception is thrown.
                .Close()
            End With
        End Using
    End Sub

    ''' <summary>
    ''' 置換タグ変換
    ''' </summary>
    ''' <param name="fields">出力するレコード</param>
    ''' <remarks></remarks>
    Private Sub ReplaceExportTag(ByRef fields() As String)
        ' Reverses the export's escaping in place: each field has its CRLF and comma tags turned
        ' back into real characters. For example, "a<!--ITS_COMMA-->b" becomes "a,b".
        Dim i As Integer
        For i = 0 To fields.Length - 1 Step 1
            Dim wk As String = fields(i)
            ' CRLF is restored before comma; the two tags do not overlap, so the order does not
            ' change the result.
            If wk.IndexOf("<!--ITS_CRLF-->") > -1 Then wk = wk.Replace("<!--ITS_CRLF-->", vbCrLf)
            If wk.IndexOf("<!--ITS_COMMA-->") > -1 Then wk = wk.Replace("<!--ITS_COMMA-->", ",")
            fields(i) = wk
        Next i
    End Sub

    ''' <summary>
    ''' Returns True when at least one SENDTMPL row has this ID, judged by the row count of the
    ''' query.
    ''' </summary>
    Private Function IsExistTemplate(ByVal templateName As String) As Boolean
        Dim sql As String = String.Format("SELECT [TEMPLATE_ID] FROM [SENDTMPL] WHERE [TEMPLATE_ID] = '{0}'", _db.Escape(templateName))
        Using dt As DataTable = _db.Read(sql)
            If dt.Rows.Count > 0 Then
                Return True
            End If
        End Using
        Return False
    End Function

    ''' <summary>
    ''' Returns True when at least one SIWAKE row has this format name. Both the prompt decision and
    ''' the rename loop depend on it.
    ''' </summary>
    Private Function IsExistSiwakeFormat(ByVal formatName As String) As Boolean
        Dim sql As String = String.Format("SELECT * FROM [SIWAKE] WHERE [FMT_NAME] = '{0}'", _db.Escape(formatName))
        Using dt As DataTable = _db.Read(sql)
            If dt.Rows.Count > 0 Then
                Return True
            End If
        End Using
        Return False
    End Function

    ''' <summary>
    ''' WindowScale is applied once the window's native handle exists, before the window is first
    ''' shown.
    ''' </summary>
    Private Sub SetteiMailImport_SourceInitialized(sender As Object, e As EventArgs) Handles Me.SourceInitialized
        Call WindowScale(Me)
    End Sub

End Class
