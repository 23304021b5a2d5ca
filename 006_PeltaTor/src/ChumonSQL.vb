Imports Tortevex.Tsuhan.Data

''' <summary>
''' 注文取込(Yahoo!、Amazon、楽天CSV、楽天RMS API、au Wowma!)が注文を書き込む CHUMON, CHUMON_Z, CHUMON_D,
''' CHUMON_T のINSERT文とパラメーター。各画面の MakeChumon*SQLParams は、画面の Chumon*ParamIndex と同じ並びの
''' 列一覧をここに渡す。パラメーターは値DBNullで作られ、呼び出し側がインデックスで値をセットする。
''' </summary>
Public Module ChumonSQL

    ''' <summary>ImportYahooCSV と ImportWaumaCSV の CHUMON 列(ChumonParamIndex順)</summary>
    Public ReadOnly YahooChumon As String() = {
        "ショップID", "会社名", "所属", "氏名", "氏名カナ", "郵便番号", "住所", "電話番号", "メールアドレス", "携帯フラグ",
        "受注日", "商品代金", "送料", "決済手数料", "ポイント利用", "請求額", "支払方法", "電子決済受付No", "意見", "クーポン利用"}
    ''' <summary>ImportYahooCSV と ImportWaumaCSV の CHUMON_Z 列(ChumonZParamIndex順)</summary>
    Public ReadOnly YahooChumonZ As String() = {
        "ID", "SOUF_NO", "SOUF_COMPANY", "SOUF_DIVISION", "SOUF_SIMEI", "SOUF_YUBIN", "SOUF_JUSYO", "SOUF_TEL",
        "SOUF_NOSHITEXT", "SOUF_HDELIDATE", "SOUF_HDELITIME"}
    ''' <summary>ImportYahooCSV と ImportWaumaCSV の CHUMON_D 列(ChumonDParamIndex順)</summary>
    Public ReadOnly YahooChumonD As String() = {
        "ID", "ITEM_NO", "ITEM_ID", "ITEM_MEI", "ITEM_TANKA", "ITEM_QTY", "ITEM_PRICE", "ITEM_TAX", "ITEM_COLOR", "ITEM_SIZE",
        "ITEM_DESTNO"}

    ''' <summary>ImportAmazonTSV の CHUMON 列(ChumonParamIndex順)</summary>
    Public ReadOnly AmazonChumon As String() = {
        "ショップID", "支払方法", "電子決済受付No", "受注日", "氏名", "郵便番号", "住所", "電話番号", "メールアドレス",
        "商品代金", "送料", "決済手数料", "ポイント利用", "請求額", "入金日", "入金額"}
    ''' <summary>ImportAmazonTSV の CHUMON_Z 列(ChumonZParamIndex順)</summary>
    Public ReadOnly AmazonChumonZ As String() = {
        "ID", "SOUF_NO", "SOUF_SIMEI", "SOUF_YUBIN", "SOUF_JUSYO", "SOUF_TEL"}
    ''' <summary>ImportAmazonTSV の CHUMON_D 列(ChumonDParamIndex順)</summary>
    Public ReadOnly AmazonChumonD As String() = {
        "ID", "ITEM_NO", "ITEM_ID", "ITEM_MEI", "ITEM_TANKA", "ITEM_QTY", "ITEM_PRICE", "ITEM_TAX", "ITEM_DESTNO"}

    ''' <summary>ImportRakutenCSV と ImportRakutenAPI の CHUMON 列(ChumonParamIndex順)</summary>
    Public ReadOnly RakutenChumon As String() = {
        "ショップID", "電子決済受付No", "受注日", "氏名", "氏名カナ", "メールアドレス", "郵便番号", "住所", "電話番号", "支払方法",
        "意見", "商品代金", "送料", "決済手数料", "ポイント利用", "請求額", "クーポン利用", "消費税",
        "ポイント利用８％", "ポイント利用１０％", "クーポン利用８％", "クーポン利用１０％"}
    ''' <summary>ImportRakutenCSV と ImportRakutenAPI の CHUMON_Z 列(ChumonZParamIndex順)</summary>
    Public ReadOnly RakutenChumonZ As String() = {
        "ID", "SOUF_NO", "SOUF_SIMEI", "SOUF_YUBIN", "SOUF_JUSYO", "SOUF_TEL", "SOUF_NOSHITEXT",
        "SOUF_HDELIDATE", "SOUF_HDELITIME", "SOUF_DELIDATE", "SOUF_DELITIME"}
    ''' <summary>ImportRakutenCSV と ImportRakutenAPI の CHUMON_D 列(ChumonDParamIndex順)</summary>
    Public ReadOnly RakutenChumonD As String() = {
        "ID", "ITEM_NO", "ITEM_ID", "ITEM_MEI", "ITEM_COLOR", "ITEM_SIZE", "ITEM_TANKA", "ITEM_QTY", "ITEM_PRICE", "ITEM_TAX",
        "ITEM_DESTNO", "ITEM_RECNO", "REDUCEDKBN", "TAXRATE"}
    ''' <summary>ImportRakutenCSV と ImportRakutenAPI の CHUMON_T 列(ChumonTParamIndex順)</summary>
    Public ReadOnly RakutenChumonT As String() = {
        "ID", "ZEIRATE1", "ZEIRATE1KIN", "ZEIRATE1ZEI", "ZEIRATE2", "ZEIRATE2KIN", "ZEIRATE2ZEI",
        "ZEIRATE3", "ZEIRATE3KIN", "ZEIRATE3ZEI"}

    ''' <summary>数値の列(ここに無い列は文字列)</summary>
    Private ReadOnly NumericColumns As New Dictionary(Of String, Database.ParameterTypeKind) From {
        {"ID", Database.ParameterTypeKind.Int}, {"SOUF_NO", Database.ParameterTypeKind.Int},
        {"ITEM_NO", Database.ParameterTypeKind.Int}, {"ITEM_TAX", Database.ParameterTypeKind.Int},
        {"ITEM_DESTNO", Database.ParameterTypeKind.Int}, {"REDUCEDKBN", Database.ParameterTypeKind.Int},
        {"携帯フラグ", Database.ParameterTypeKind.Int}, {"ZEIRATE1KIN", Database.ParameterTypeKind.Int},
        {"ZEIRATE2KIN", Database.ParameterTypeKind.Int}, {"ZEIRATE3KIN", Database.ParameterTypeKind.Int},
        {"商品代金", Database.ParameterTypeKind.Money}, {"送料", Database.ParameterTypeKind.Money},
        {"決済手数料", Database.ParameterTypeKind.Money}, {"ポイント利用", Database.ParameterTypeKind.Money},
        {"請求額", Database.ParameterTypeKind.Money}, {"入金額", Database.ParameterTypeKind.Money},
        {"クーポン利用", Database.ParameterTypeKind.Money}, {"消費税", Database.ParameterTypeKind.Money},
        {"ポイント利用８％", Database.ParameterTypeKind.Money}, {"ポイント利用１０％", Database.ParameterTypeKind.Money},
        {"クーポン利用８％", Database.ParameterTypeKind.Money}, {"クーポン利用１０％", Database.ParameterTypeKind.Money},
        {"ITEM_TANKA", Database.ParameterTypeKind.Money}, {"ITEM_QTY", Database.ParameterTypeKind.Money},
        {"ITEM_PRICE", Database.ParameterTypeKind.Money}, {"TAXRATE", Database.ParameterTypeKind.Money},
        {"ZEIRATE1", Database.ParameterTypeKind.Money}, {"ZEIRATE1ZEI", Database.ParameterTypeKind.Money},
        {"ZEIRATE2", Database.ParameterTypeKind.Money}, {"ZEIRATE2ZEI", Database.ParameterTypeKind.Money},
        {"ZEIRATE3", Database.ParameterTypeKind.Money}, {"ZEIRATE3ZEI", Database.ParameterTypeKind.Money}}

    ''' <summary>
    ''' tableName に columns を書き込むINSERT文と、columns と同じ並びのパラメーター(@P0, @P1 …)を作成します。
    ''' </summary>
    ''' <param name="tableName">CHUMON, CHUMON_Z, CHUMON_D, CHUMON_T</param>
    ''' <param name="columns">列名(上の列一覧)</param>
    ''' <param name="sql">INSERT文</param>
    ''' <param name="params">パラメーター(値はDBNull)</param>
    Public Sub MakeInsertSQLParams(ByVal tableName As String, ByVal columns As String(), ByRef sql As String, ByRef params() As Database.Parameter)
        ' Bracketed names and placeholders are built in parallel, so position i in each list
        ' refers to columns(i).
        Dim names As New List(Of String)
        Dim marks As New List(Of String)
        ' ReDim replaces the caller's array with a new one of exactly columns.Length elements, one
        ' per column.
        ReDim params(columns.GetUpperBound(0))
        ' The index i is both the array slot and the @P suffix. Callers find a column's slot with
        ' Array.IndexOf on the same list, so they must pass the identical array.
        For i As Integer = 0 To columns.GetUpperBound(0)
            Dim paramType As Database.ParameterTypeKind
            ' The dictionary uses the default case-sensitive comparer, so a name must match
            ' exactly, including full-width characters such as ８％. Any other name becomes
            ' NVarchar.
            If Not NumericColumns.TryGetValue(columns(i), paramType) Then paramType = Database.ParameterTypeKind.NVarchar
            ' Names are bracketed because many are Japanese or contain ％, and these could not
            ' appear unquoted in the SQL.
            names.Add("[" & columns(i) & "]")
            marks.Add("@P" & i.ToString())
            ' Only the name and kind are set here; the value is assigned later through
            ' params(i).Value before each Execute.
            params(i) = New Database.Parameter(marks(i), paramType)
        Next
        ' For example, "CHUMON_T" with {"ID","ZEIRATE1"} gives INSERT INTO
        ' [CHUMON_T]([ID],[ZEIRATE1]) VALUES(@P0,@P1), where @P0 is Int and @P1 is Money.
        sql = String.Format("INSERT INTO [{0}]({1}) VALUES({2})", tableName, String.Join(",", names), String.Join(",", marks))
    End Sub

End Module
