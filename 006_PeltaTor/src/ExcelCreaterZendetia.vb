' Writes two kinds of comma-separated files, one row per order. ABSyukka produces a shipping list
' with carrier, slip number, order date, buyer and amount. ABUriage produces a sales list with
' buyer, alternate delivery recipient, item and money columns. Both use the same sequence: set
' FileName, call FileOpen to create or overwrite the file and write the quoted header row, then
' for each order assign the write-only properties and call Output to append one quoted row, and
' finally call FileClose or Dispose. The setters clean input as it arrives, so Output only escapes
' and quotes what is stored; row values persist between Output calls until Clear resets them.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.IO
Imports System.Text
Imports Tortevex.Tsuhan.Common

''' <summary>
''' Holds one shipping row at a time in private fields and writes it through the StreamWriter
''' created by FileOpen. That writer is the only resource the class owns; FileClose and Dispose both
''' release it, and whichever runs second finds the field Nothing and does nothing.
''' </summary>
Public Class ABSyukka
    Implements IDisposable

#Region "フィールド"

    Private mFileName As String
    ''' <summary>
    ''' Nothing until FileOpen succeeds and again after FileClose or Dispose; Output checks it and
    ''' refuses to write while no file is open.
    ''' </summary>
    Private mSw As StreamWriter = Nothing

    ''' <summary>
    ''' The text fields hold values already cleaned by their setters, so Output only escapes and
    ''' quotes them before writing.
    ''' </summary>
    Private mTransfer As String         '出荷会社名
    Private mDenNo As String            '伝票番号
    Private mOrdYMD As String           '注文日
    Private mSimei As String            '購入者名
    Private mTel As String              '購入者電話番号
    Private mSeiGaku As String          '請求合計
    Private mZJusyo As String           '住所
    ''' <summary>
    ''' The only non-text field; Clear resets it to 0, and 0 is what gets written when no ID is
    ''' assigned for an order.
    ''' </summary>
    Private mID As Integer              '任意注文番号

#End Region 'フィールド

#Region "コンストラクタ"

    ''' <summary>
    ''' デフォルトのインスタンスを生成します。
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        MyBase.New()

        '変数初期化
        mSw = Nothing
        ' Clear does not touch the file name or the writer, so they are set here once; a new
        ' instance therefore has no file name, and FileOpen returns False until FileName is
        ' assigned.
        mFileName = String.Empty

        '内容をクリアする
        Me.Clear()
    End Sub

    ''' <summary>
    ''' 内容をクリアする
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Clear()

        ' Resets only the row values and leaves any open file alone, so it can be called between
        ' orders; without it, a property not assigned for the next order keeps the previous
        ' order's value in the written row.
        mTransfer = String.Empty     '運搬会社名の取得
        mDenNo = String.Empty        '伝票番号の取得
        mOrdYMD = String.Empty       '注文日の取得
        mSimei = String.Empty        '購入者名の取得
        mTel = String.Empty          '購入者電話番号の取得
        mSeiGaku = String.Empty      '請求合計の取得
        mZJusyo = String.Empty       '住所の取得
        mID = 0                      '任意注文番号
    End Sub

#End Region 'コンストラクタ

#Region "プロパティ"

    ''' <summary>
    ''' 出力ファイル名を設定します。
    ''' </summary>
    Public WriteOnly Property FileName() As String
        Set(ByVal value As String)
            mFileName = value
        End Set
    End Property

    ''' <summary>
    ''' 運送会社名を設定します
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property Transfer() As String
        Set(ByVal value As String)
            ' Trimming and removing CR and LF keep the value on one CSV line; a Nothing value
            ' throws NullReferenceException at Trim, as in the other text setters that call
            ' String.Trim.
            mTransfer = value.Trim.Replace(Chr(13), String.Empty).Replace(Chr(10), String.Empty)
            ' Keyword tests run top to bottom, and the first one whose StringLib.IndexOfText
            ' result is greater than zero replaces the whole value with a fixed carrier name;
            ' later keywords are not examined. For example, a value that passes both the second
            ' and third tests takes the second test's name. When no test passes, the cleaned input
            ' is kept unchanged.
            If 0 < StringLib.IndexOfText(mTransfer, "ヤマト") OrElse 0 < StringLib.IndexOfText(mTransfer, "クロネコ") Then
                mTransfer = "クロネコヤマト"

            ElseIf 0 < StringLib.IndexOfText(mTransfer, "佐川") Then
                mTransfer = "佐川急便"

            ElseIf 0 < StringLib.IndexOfText(mTransfer, "日通") Then
                mTransfer = "日本通運"

            ElseIf 0 < StringLib.IndexOfText(mTransfer, "ゆう") OrElse 0 < StringLib.IndexOfText(mTransfer, "郵") Then
                mTransfer = "ゆうパック"

            ElseIf 0 < StringLib.IndexOfText(mTransfer, "西濃") Then
                mTransfer = "西濃運輸"

            ElseIf 0 < StringLib.IndexOfText(mTransfer, "福山") Then
                mTransfer = "福山通運"

            ElseIf 0 < StringLib.IndexOfText(mTransfer, "名鉄") Then
                mTransfer = "名鉄運輸"

            ElseIf 0 < StringLib.IndexOfText(mTransfer, "新潟") Then
                mTransfer = "新潟運輸"

            ElseIf 0 < StringLib.IndexOfText(mTransfer, "トナミ") Then
                mTransfer = "トナミ運輸"

            ElseIf 0 < StringLib.IndexOfText(mTransfer, "西武") Then
                mTransfer = "西武運輸"

            ElseIf 0 < StringLib.IndexOfText(mTransfer, "フットワーク") Then
                mTransfer = "フットワークエクスプレス"

            ElseIf 0 < StringLib.IndexOfText(mTransfer, "物流工作") Then
                mTransfer = "物流工作"

            ElseIf 0 < StringLib.IndexOfText(mTransfer, "メール") Then
                mTransfer = "メール便"
            ElseIf 0 < StringLib.IndexOfText(mTransfer, "ＥＭＳ") Then
                mTransfer = "ＥＭＳ"

            End If
        End Set
    End Property

    ''' <summary>
    ''' 伝票番号を設定します
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property DenNo() As String
        Set(ByVal value As String)
            ' Slip numbers lose their separators: after trimming and removing CR and LF, the ASCII
            ' hyphen, the full-width hyphen-minus and the katakana long-vowel mark are removed
            ' wherever they occur, so 12-34－56 is stored as 123456.
            mDenNo = value.Trim
            mDenNo = mDenNo.Replace(Chr(13), String.Empty)
            mDenNo = mDenNo.Replace(Chr(10), String.Empty)
            mDenNo = mDenNo.Replace("-", String.Empty)
            mDenNo = mDenNo.Replace("－", String.Empty)
            mDenNo = mDenNo.Replace("ー", String.Empty)
        End Set
    End Property

    ''' <summary>
    ''' 注文日を設定します
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property OrdYMD() As String
        Set(ByVal value As String)
            ' Trimming comes before parsing so that surrounding spaces do not make Date.TryParse
            ' fail.
            mOrdYMD = value.Trim

            '日付型への変換を試みます。
            Dim yymmdd As DateTime = DateTime.MinValue

            ' Date.TryParse uses the current culture. On success the value is rewritten with a
            ' four-digit year and zero-padded month and day, and any time part is dropped. On
            ' failure the trimmed text is kept as given, so an unparseable date still reaches the
            ' file unchanged.
            If Date.TryParse(mOrdYMD, yymmdd) Then
                ' In a .NET custom format, the slash stands for the current culture's date
                ' separator, so the separator written follows the machine's culture settings.
                mOrdYMD = yymmdd.ToString("yyyy/MM/dd")

            End If
        End Set
    End Property

    ''' <summary>
    ''' 購入者氏名を設定します
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property Simei() As String
        Set(ByVal value As String)
            ' CR and LF are removed without inserting spaces, so a name or number split over two
            ' lines is joined directly; for example, A, a line break, then B is stored as AB.
            mSimei = value.Trim.Replace(Chr(13), String.Empty).Replace(Chr(10), String.Empty)
        End Set
    End Property

    ''' <summary>
    ''' 購入者電話番号を設定します
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property Tel() As String
        Set(ByVal value As String)
            mTel = value.Trim.Replace(Chr(13), String.Empty).Replace(Chr(10), String.Empty)
        End Set
    End Property

    ''' <summary>
    ''' 請求合計を設定します
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property SeiGaku() As String
        Set(ByVal value As String)
            ' Only trimmed: unlike the name and telephone setters, line breaks inside the amount
            ' are kept and passed to Output as stored.
            mSeiGaku = value.Trim
        End Set
    End Property

    ''' <summary>
    ''' 住所を設定します
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property ZJusyo() As String
        Get
            ' Unlike the other properties, the address can be read back, which returns the cleaned
            ' value held in mZJusyo.
            Return mZJusyo
        End Get
        Set(ByVal value As String)
            mZJusyo = value.Trim.Replace(Chr(13), String.Empty).Replace(Chr(10), String.Empty)
        End Set
    End Property

    ''' <summary>
    ''' 任意注文番号を設定します
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property ID() As Integer
        Set(ByVal value As Integer)
            mID = value
        End Set
    End Property
#End Region 'プロパティ

#Region "メソッド"

    ''' <summary>
    ''' ファイルをオープンします。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FileOpen() As Boolean

        ' A Nothing, empty or whitespace-only name makes FileOpen return False without creating a
        ' writer, and Output then returns False as well.
        If String.IsNullOrWhiteSpace(mFileName) Then
            Return False
        End If

        Dim sjis As New ShiftJis()
        ' Passing False for append overwrites an existing file instead of extending it. The
        ' StreamWriter constructor throws if the path cannot be opened, so FileOpen either returns
        ' True with a writer or ends in an exception; a False result means only that the file name
        ' was missing.
        mSw = New StreamWriter(mFileName, False, sjis.Encoding)

        ' The header holds nine quoted column names, and their order and count must match the
        ' fields Output appends, because nothing else ties a value to its column.
        Dim sb As New StringBuilder

        '注文ID
        sb.Append("""注文ID""")

        '配送会社名
        sb.Append(",""配送会社名""")

        '配送伝票番号
        sb.Append(",""配送伝票番号""")

        '注文日
        sb.Append(",""注文日""")

        '購入者名
        sb.Append(",""購入者名""")

        '購入者電話番号
        sb.Append(",""購入者電話番号""")

        '購入金額
        sb.Append(",""購入金額""")

        '配送先住所
        sb.Append(",""配送先住所""")

        '任意注文番号
        sb.Append(",""任意注文番号""")

        Me.mSw.WriteLine(sb.ToString())

        Return True
    End Function

    ''' <summary>
    ''' ファイルをクローズします。
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub FileClose()
        If mSw IsNot Nothing Then
            ' Close flushes buffered rows to the file. Setting the field to Nothing makes a second
            ' FileClose or a later Dispose do nothing, and makes Output after closing return
            ' False.
            mSw.Close()
            mSw.Dispose()
            mSw = Nothing
        End If
    End Sub

    ''' <summary>
    ''' 内容を出力します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Output() As Boolean

        ' Without an open writer the row is dropped and False is returned, so callers detect a
        ' missing or failed FileOpen only through this result.
        If mSw Is Nothing Then
            Return False
        End If

        ' Every field below, including the first, starts with a comma, which leaves the 注文ID
        ' column empty. The row still has nine fields to match the header: one empty field
        ' followed by eight values.
        Dim sb As New StringBuilder

        sb.Length = 0

        '注文ID（空欄）

        '配送会社名
        sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(mTransfer))

        '配送伝票番号
        sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(mDenNo))

        '注文日
        sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(mOrdYMD))

        '購入者名
        sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(mSimei))

        '購入者電話番号
        sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(mTel))

        '購入金額
        sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(mSeiGaku))

        '配送先住所
        sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(mZJusyo))

        '任意注文番号
        sb.AppendFormat(",""{0}""", mID)

        ' WriteLine adds the stream's newline after the row. Stored values are not cleared here,
        ' so the next Output repeats them unless they are reassigned or Clear is called.
        mSw.WriteLine(sb.ToString)

        Return True
    End Function

    ''' <summary>
    ''' 解放処理を行います。
    ''' </summary>
    ''' <param name="disposing"></param>
    ''' <remarks></remarks>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' disposedValue makes repeated Dispose calls do nothing. The writer is released only on
        ' the disposing path; with disposing False, only the flag is set.
        If Not Me.disposedValue Then
            If disposing Then
                If mSw IsNot Nothing Then
                    mSw.Close()
                    mSw.Dispose()
                    mSw = Nothing
                End If
            End If
        End If

        Me.disposedValue = True
    End Sub

    ''' <summary>
    ''' 解放処理を行います。
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードは変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        ' Tells the runtime not to finalize this object, since Dispose(True) has already released
        ' its writer.
        GC.SuppressFinalize(Me)
    End Sub

    ' 重複する呼び出しを検出するには
    Private disposedValue As Boolean ' 重複する呼び出しを検出するには
#End Region 'メソッド

End Class

''' <summary>
''' Runs the same open, fill, Output and close cycle as ABSyukka, but for a wider sales row covering
''' the buyer, an alternate delivery recipient, the item and the money fields. It is Friend, so only
''' code in the same assembly can use it.
''' </summary>
Friend Class ABUriage
    Implements IDisposable

#Region "フィールド"

    ''' <summary>
    ''' メールアドレス無しの定数
    ''' </summary>
    Private Const EMAIL_EMPTY_ADDRESS As String = "a@a.a"

    Private mFileName As String
    Private mSw As StreamWriter = Nothing

    Private mOrdYMD As String       '注文日の取得
    Private mYubin As String        '郵便番号の取得
    Private mJusyo As String        '住所の取得
    Private mSimei As String        '氏名の取得
    Private mKana As String         '氏名かなの取得
    Private mTel As String          '電話番号の取得
    Private mEMail As String        'メールアドレスの取得
    Private mJob As String          '職業の取得
    Private mZYubin As String       '別配送先郵便番号の取得
    Private mZJusyo As String       '別配送先住所の取得
    Private mZSimei As String       '別配送先氏名の取得
    Private mZKana As String        '別配送先氏名かなの取得
    Private mZTel As String         '別配送先電話番号の取得
    Private mItemName As String     '購入品目の取得
    Private mTanka As String        '単価の取得
    Private mSuryo As String        '数量の取得
    Private mShipping As String     '送料の取得
    Private mHandling As String     '店舗手数料の取得
    Private mSeiGaku As String      '請求金額合計の取得
    Private mSiteID As String       '受付サイトの取得
    ''' <summary>
    ''' Written without CSV escaping, like the ID in ABSyukka; Clear sets it to 0.
    ''' </summary>
    Private mID As Integer          '任意注文番号
    Private mBiko As String         '備考の取得

#End Region 'フィールド

#Region "コンストラクタ"

    ''' <summary>
    ''' デフォルトのインスタンスを生成します。
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        MyBase.New()

        '変数初期化
        mSw = Nothing
        ' As in ABSyukka, the file name and writer are set here because Clear leaves them
        ' untouched.
        mFileName = String.Empty

        '内容をクリアする
        Me.Clear()
    End Sub

    ''' <summary>
    ''' 内容をクリアする
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Clear()

        ' Resets all twenty-one text values to empty and the ID to 0, leaving the open file in
        ' place so that the next order can be filled in.
        mOrdYMD = String.Empty       '注文日の取得
        mYubin = String.Empty        '郵便番号の取得
        mJusyo = String.Empty        '住所の取得
        mSimei = String.Empty        '氏名の取得
        mKana = String.Empty         '氏名かなの取得
        mTel = String.Empty          '電話番号の取得
        mEMail = String.Empty        'メールアドレスの取得
        mJob = String.Empty          '職業の取得
        mZYubin = String.Empty       '別配送先郵便番号の取得
        mZJusyo = String.Empty       '別配送先住所の取得
        mZSimei = String.Empty       '別配送先氏名の取得
        mZKana = String.Empty        '別配送先氏名かなの取得
        mZTel = String.Empty         '別配送先電話番号の取得
        mItemName = String.Empty     '購入品目の取得
        mTanka = String.Empty        '単価の取得
        mSuryo = String.Empty        '数量の取得
        mShipping = String.Empty     '送料の取得
        mHandling = String.Empty     '店舗手数料の取得
        mSeiGaku = String.Empty      '請求金額合計の取得
        mSiteID = String.Empty      '受付サイトの取得
        mID = 0                     '任意注文番号
        mBiko = String.Empty         '備考の取得
    End Sub

#End Region 'コンストラクタ

#Region "プロパティ"

    ''' <summary>
    ''' 出力ファイル名を設定します。
    ''' </summary>
    Public WriteOnly Property FileName() As String
        Set(ByVal value As String)
            mFileName = value
        End Set
    End Property

    ''' <summary>
    ''' メールアドレス無しの定数を返します
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public ReadOnly Property EmptyAddress() As String
        Get
            ' The class only exposes this constant and never puts it into mEMail itself; callers
            ' who want the placeholder in the file must assign it through EMail.
            Return EMAIL_EMPTY_ADDRESS
        End Get
    End Property

    ''' <summary>
    ''' 注文日を設定します
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property OrdYMD() As String
        Set(ByVal value As String)
            ' Uses the Visual Basic Trim function rather than String.Trim, which returns an empty
            ' string for Nothing, so this setter, unlike the others, accepts Nothing; the empty
            ' result then fails TryParse and stays empty.
            mOrdYMD = Trim(value)

            '日付型への変換を試みます。
            Dim yymmdd As DateTime = DateTime.MinValue

            ' The same culture-dependent parse as in ABSyukka: a successful parse becomes
            ' year/month/day with padded month and day, and a failed parse keeps the trimmed text.
            If Date.TryParse(mOrdYMD, yymmdd) Then
                mOrdYMD = yymmdd.ToString("yyyy/MM/dd")
            End If
        End Set
    End Property

    ''' <summary>
    ''' 郵便番号取得します
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property Yubin() As String
        Set(ByVal value As String)
            mYubin = value.Trim.Replace(Chr(13), String.Empty).Replace(Chr(10), String.Empty)
        End Set
    End Property

    ''' <summary>
    ''' 住所を設定します
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property Jusyo() As String
        Get
            Return mJusyo
        End Get
        Set(ByVal value As String)
            ' Readable like ABSyukka.ZJusyo, so callers can check the cleaned buyer address after
            ' assigning it.
            mJusyo = value.Trim.Replace(Chr(13), String.Empty).Replace(Chr(10), String.Empty)
        End Set
    End Property

    ''' <summary>
    ''' 氏名を設定します
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property Simei() As String
        Set(ByVal value As String)
            mSimei = value.Trim.Replace(Chr(13), String.Empty).Replace(Chr(10), String.Empty)
        End Set
    End Property

    ''' <summary>
    ''' 氏名かなを設定します
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property Kana() As String
        Set(ByVal value As String)
            mKana = value.Trim.Replace(Chr(13), String.Empty).Replace(Chr(10), String.Empty)
        End Set
    End Property

    ''' <summary>
    ''' 電話番号を設定します
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property Tel() As String
        Set(ByVal value As String)
            mTel = value.Trim.Replace(Chr(13), String.Empty).Replace(Chr(10), String.Empty)
        End Set
    End Property

    ''' <summary>
    ''' メールアドレスを設定します
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property EMail() As String
        Set(ByVal value As String)
            ' An empty address is stored as empty; the EmptyAddress placeholder is not substituted
            ' here.
            mEMail = value.Trim.Replace(Chr(13), String.Empty).Replace(Chr(10), String.Empty)
        End Set
    End Property




    ''' <summary>
    ''' 職業を設定します
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property Job() As String
        Set(ByVal value As String)
            mJob = value.Trim.Replace(Chr(13), String.Empty).Replace(Chr(10), String.Empty)
        End Set
    End Property

    ''' <summary>
    ''' 別配送先郵便番号を設定します
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property ZYubin() As String
        Set(ByVal value As String)
            mZYubin = value.Trim.Replace(Chr(13), String.Empty).Replace(Chr(10), String.Empty)
        End Set
    End Property

    ''' <summary>
    ''' 別配送先住所を設定します
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property ZJusyo() As String
        Set(ByVal value As String)
            mZJusyo = value.Trim.Replace(Chr(13), String.Empty).Replace(Chr(10), String.Empty)
        End Set
    End Property

    ''' <summary>
    ''' 別配送先氏名を設定します
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property ZSimei() As String
        Set(ByVal value As String)
            mZSimei = value.Trim.Replace(Chr(13), String.Empty).Replace(Chr(10), String.Empty)
        End Set
    End Property

    ''' <summary>
    ''' 別配送先氏名かなを設定します
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property ZKana() As String
        Set(ByVal value As String)
            mZKana = value.Trim.Replace(Chr(13), String.Empty).Replace(Chr(10), String.Empty)

        End Set
    End Property

    ''' <summary>
    ''' 別配送先電話番号を設定します
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property ZTel() As String
        Set(ByVal value As String)
            mZTel = value.Trim.Replace(Chr(13), String.Empty).Replace(Chr(10), String.Empty)
        End Set
    End Property

    ''' <summary>
    ''' 購入品目を設定します
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property ItemName() As String
        Set(ByVal value As String)
            mItemName = value.Trim.Replace(Chr(13), String.Empty).Replace(Chr(10), String.Empty)
        End Set
    End Property

    ''' <summary>
    ''' 単価を設定します
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property Tanka() As String
        Set(ByVal value As String)
            ' The setters from Tanka through SiteID store the value exactly as given, with no
            ' trimming and no CR or LF removal, so any spaces or line breaks in these values reach
            ' Output unchanged.
            mTanka = value
        End Set
    End Property

    ''' <summary>
    ''' 数量を設定します
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property Suryo() As String
        Set(ByVal value As String)
            mSuryo = value
        End Set
    End Property

    ''' <summary>
    ''' 送料を設定します
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property Shipping() As String
        Set(ByVal value As String)
            mShipping = value
        End Set
    End Property

    ''' <summary>
    ''' 店舗手数料を設定します
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property Handling() As String
        Set(ByVal value As String)
            mHandling = value
        End Set
    End Property

    ''' <summary>
    ''' 請求金額合計を設定します
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property SeiGaku() As String
        Set(ByVal value As String)
            mSeiGaku = value
        End Set
    End Property

    ''' <summary>
    ''' 受付サイト
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public WriteOnly Property SiteID() As String
        Set(ByVal value As String)
            mSiteID = value
        End Set
    End Property

    ''' <summary>
    ''' 任意注文番号を設定します
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property ID() As Integer
        Set(ByVal value As Integer)
            mID = value
        End Set
    End Property

    ''' <summary>
    ''' 備考を設定します
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property Biko() As String
        Set(ByVal value As String)
            ' Notes are flattened to one line like the other text fields, so a multi-line remark
            ' becomes one run of text with its line breaks removed, not replaced by spaces.
            mBiko = value.Trim.Replace(Chr(13), String.Empty).Replace(Chr(10), String.Empty)
        End Set
    End Property

#End Region 'プロパティ

#Region "メソッド"

    ''' <summary>
    ''' ファイルをオープンします。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FileOpen() As Boolean

        ' The same guard as ABSyukka.FileOpen: a blank file name returns False and leaves mSw
        ' Nothing.
        If String.IsNullOrWhiteSpace(mFileName) Then
            Return False
        End If

        Dim sjis As New ShiftJis()
        ' Overwrites any existing file using the encoding supplied by ShiftJis, the same one
        ' ABSyukka uses.
        mSw = New StreamWriter(mFileName, False, sjis.Encoding)

        ' Twenty-two quoted header columns; Output writes the same twenty-two in the same order,
        ' so adding or moving a column means changing both methods together.
        Dim sb As New StringBuilder

        '注文日
        sb.Append("""注文日""")

        '郵便番号
        sb.Append(",""郵便番号""")

        '住所
        sb.Append(",""住所""")

        '氏名
        sb.Append(",""氏名""")

        '氏名かな
        sb.Append(",""氏名かな""")

        '電話番号
        sb.Append(",""電話番号""")

        'メールアドレス
        sb.Append(",""メールアドレス""")

        '職業
        sb.Append(",""職業""")

        '別配送先郵便番号
        sb.Append(",""別配送先郵便番号""")

        '別配送先住所
        sb.Append(",""別配送先住所""")

        '別配送先氏名
        sb.Append(",""別配送先氏名""")

        '別配送先氏名かな
        sb.Append(",""別配送先氏名かな""")

        '別配送先電話番号
        sb.Append(",""別配送先電話番号""")

        '購入品目
        sb.Append(",""購入品目""")

        '単価
        sb.Append(",""単価""")

        '数量
        sb.Append(",""数量""")

        '送料
        sb.Append(",""送料""")

        '店舗手数料（決済手数料）
        sb.Append(",""店舗手数料""")

        '請求金額合計
        sb.Append(",""請求金額合計""")

        '受付サイト
        sb.Append(",""受付サイト""")

        '任意注文番号
        sb.Append(",""任意注文番号""")

        '備考
        sb.Append(",""備考""")

        Me.mSw.WriteLine(sb.ToString())

        Return True
    End Function

    ''' <summary>
    ''' ファイルをクローズします。
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub FileClose()
        If mSw IsNot Nothing Then
            mSw.Close()
            mSw.Dispose()
            mSw = Nothing
        End If
    End Sub

    ''' <summary>
    ''' 内容を出力します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Output() As Boolean

        If mSw Is Nothing Then
            Return False
        End If

        ' Unlike ABSyukka, the first value has no leading comma because the first column, the
        ' order date, is filled; the remaining twenty-one fields each add their own comma.
        Dim sb As New StringBuilder

        sb.Length = 0

        '注文日
        sb.AppendFormat("""{0}""", StringLib.EscapeForCSV(mOrdYMD))

        '郵便番号
        sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(mYubin))

        '住所
        sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(mJusyo))

        '氏名
        sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(mSimei))

        '氏名かな
        sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(mKana))

        '電話番号
        sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(mTel))

        'メールアドレス
        sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(mEMail))

        '職業
        sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(mJob))

        '別配送先郵便番号
        sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(mZYubin))

        '別配送先住所
        sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(mZJusyo))

        '別配送先氏名
        sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(mZSimei))

        '別配送先氏名かな
        sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(mZKana))

        '別配送先電話番号
        sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(mZTel))

        '購入品目
        sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(mItemName))

        '単価
        sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(mTanka))

        '数量
        sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(mSuryo))

        '送料
        sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(mShipping))

        '店舗手数料（決済手数料）
        sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(mHandling))

        '請求金額合計
        sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(mSeiGaku))


        '受付サイト
        sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(mSiteID))

        '任意注文番号
        sb.AppendFormat(",""{0}""", mID)

        '備考
        sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(mBiko))

        ' Values stay stored after writing, so Clear is needed before the next order if some of
        ' its properties may be left unassigned.
        mSw.WriteLine(sb.ToString)

        Return True
    End Function

    ''' <summary>
    ''' 解放処理を行います。
    ''' </summary>
    ''' <param name="disposing"></param>
    ''' <remarks></remarks>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The same once-only release as ABSyukka.Dispose: the writer is closed only when disposing
        ' is True and has not already been released.
        If Not Me.disposedValue Then
            If disposing Then
                If mSw IsNot Nothing Then
                    mSw.Close()
                    mSw.Dispose()
                    mSw = Nothing
                End If
            End If
        End If

        Me.disposedValue = True
    End Sub

    ''' <summary>
    ''' 解放処理を行います。
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードは変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ' 重複する呼び出しを検出するには
    Private disposedValue As Boolean ' 重複する呼び出しを検出するには
#End Region 'メソッド

End Class
