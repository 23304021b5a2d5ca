' Builds sales and payment records — customer, delivery, payment, card and item fields — through
' write-only setters that trim text, strip CR and LF and cut most values to fixed lengths, then
' writes each record as one 25-column CSV line to a file encoded by Common.ShiftJis after a header
' of four empty lines. The expected order is: set fileName, call FileOpen, then for each record
' call Clear, assign the properties and call Output, and finally call FileClose or Dispose. The
' cardInfo setter splits a colon-separated card string in one of two layouts chosen by
' checkShopGearCardInfo, taking the card number, an expiry shortened by changeExpiredMonth and an
' installment code from checkShopGearCardDivideWay, which uses numPicUp. Values persist until
' Clear or a setter replaces them.
Imports Tortevex.Tsuhan
Imports Tortevex.Tsuhan.Common

''' <summary>
''' ネットプリント売上データ(支払情報) ViewModel
''' </summary>
''' <remarks></remarks>
Friend Class NPUriage
    Implements IDisposable

    '定数定義
    Private Const NP_CREDIT_PAYMENT As String = "クレジットカード"

#Region "Enum"

    ''' <summary>
    ''' Payment codes are written as their numbers; only pnCredit makes Output emit the three card
    ''' columns.
    ''' </summary>
    Public Enum PaymentNo
        pnCredit = 1
        pnETC = 2
    End Enum

#End Region

#Region "Member"

    '出力ファイル名
    Private mFileName As String = String.Empty
    ''' <summary>
    ''' Writer created by FileOpen and shared by Output; Nothing means no file is open.
    ''' </summary>
    Private mSw As IO.StreamWriter = Nothing

    Private mID As Integer              ' 各種番号 
    Private mOrdYMD As String           ' 注文日時

    Private mCompany As String          ' 顧客会社名
    Private mDivision As String         ' 顧客部署名
    Private mSimei As String            ' 顧客氏名
    Private mKana As String             ' 顧客氏名カナ
    Private mYubin As String            ' 顧客郵便番号
    Private mJusyo As String            ' 顧客住所
    Private mTel As String              ' 顧客電話番号
    Private mEMail As String            ' 顧客メールアドレス

    Private mZCompany As String         ' 配送先会社名
    Private mZDivision As String        ' 配送先部署名
    Private mZSimei As String           ' お届先宛て名  
    Private mZYubin As String           ' 配送先郵便番号
    Private mZJusyo As String           ' 配送先住所1 + 住所2
    Private mZTel As String             ' 配送先電話番号

    ''' <summary>
    ''' Holds a PaymentNo as an Integer; the 0 left by Clear matches no member, so Output writes
    ''' empty card columns for it.
    ''' </summary>
    Private mPayment As Integer         ' 配達方法(支払方法) 1:クレジットカード
    Private mSeiGaku As Decimal         ' 請求額
    Private mItemName As String         ' 商品名等
    Private mTanka As Decimal           ' 商品単価     
    Private mSuryo As Decimal           ' 数量     

    ''' <summary>
    ''' Installment code: 1 for lump sum, 80 for bonus, 90 for revolving, or a count taken from the
    ''' text; it is written only for credit payments.
    ''' </summary>
    Private mCardWay As Integer         ' カード支払い方法
    Private mCardNo As String           ' カード番号
    Private mCardExpired As String      ' カード有効期限

    ' 文字数制限
    Private Const COMPANY_MAX_CHAR As Integer = 30
    Private Const DIVISION_MAX_CHAR As Integer = 30
    Private Const SIMEI_MAX_CHAR As Integer = 15
    Private Const KANA_MAX_CHAR As Integer = 25
    Private Const JUSYO_MAX_CHAR As Integer = 50
    Private Const TEL_MAX_CHAR As Integer = 15
    Private Const EMAIL_MAX_CHAR As Integer = 100

    Private Const ZCOMPANY_MAX_CHAR As Integer = 30
    Private Const ZDIVISION_MAX_CHAR As Integer = 30
    Private Const ZSIMEI_MAX_CHAR As Integer = 15
    Private Const ZJUSYO_MAX_CHAR As Integer = 50
    Private Const ZTEL_MAX_CHAR As Integer = 15

    Private Const EXPIRE_SEPARATOR As String = "/"

#End Region

#Region "Constructor"

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        Clear()
    End Sub

#End Region

#Region "Public Method"

    ''' <summary>
    ''' クリア
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Clear()
        mID = 0
        mOrdYMD = String.Empty

        mCompany = String.Empty
        mDivision = String.Empty
        mSimei = String.Empty
        mKana = String.Empty
        mYubin = String.Empty
        mJusyo = String.Empty
        mTel = String.Empty
        mEMail = String.Empty
        mZCompany = String.Empty
        mZDivision = String.Empty
        mZSimei = String.Empty
        mZYubin = String.Empty
        mZJusyo = String.Empty
        mZTel = String.Empty

        mPayment = 0
        mSeiGaku = 0
        mItemName = String.Empty
        mTanka = 0
        mSuryo = 0

        ' Default 1 equals the lump-sum code from checkShopGearCardDivideWay, so a credit record
        ' without card info still writes 1 in the installment column.
        mCardWay = 1   ' 既定値として一括払い
        mCardNo = String.Empty
        mCardExpired = String.Empty

    End Sub

#Region "単項目プロパティ"

    ''' <summary>クレジットカード決済</summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property CreditPayment() As String
        Get
            ' The constant is never read inside this class; the property only exposes the credit
            ' payment text to callers.
            Return NP_CREDIT_PAYMENT
        End Get
    End Property

    ''' <summary>ファイル名</summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property fileName() As String
        Set(ByVal value As String)
            mFileName = value
        End Set
    End Property

    ''' <summary>顧客ID</summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property ID() As Integer
        Set(ByVal value As Integer)
            mID = value
        End Set
    End Property

    ''' <summary>顧客注文日時</summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property OrdYMD() As String
        Set(ByVal value As String)
            mOrdYMD = Trim(value)
            Dim _dtTemp As DateTime = Nothing
            If DateTime.TryParse(mOrdYMD, _dtTemp) Then
                ' Parsed under the current culture; parseable text becomes a date-only string, and
                ' anything else is written as trimmed.
                mOrdYMD = _dtTemp.ToString("yyyy/MM/dd")
            End If
        End Set
    End Property

    ''' <summary>顧客会社名</summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property Company() As String
        Set(ByVal value As String)
            mCompany = Trim(value)
            mCompany = Replace(mCompany, ControlChars.Cr, "")
            mCompany = Replace(mCompany, ControlChars.Lf, "")
            mCompany = Left(mCompany, COMPANY_MAX_CHAR)
        End Set
    End Property

    ''' <summary>顧客部署名</summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property Division() As String
        Set(ByVal value As String)
            mDivision = Trim(value)
            mDivision = Replace(mDivision, ControlChars.Cr, "")
            mDivision = Replace(mDivision, ControlChars.Lf, "")
            mDivision = Left(mDivision, DIVISION_MAX_CHAR)
        End Set
    End Property

    ''' <summary>顧客名</summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property Simei() As String
        Set(ByVal value As String)
            mSimei = Trim(value)
            mSimei = Replace(mSimei, ControlChars.Cr, "")
            mSimei = Replace(mSimei, ControlChars.Lf, "")
            mSimei = Left(mSimei, SIMEI_MAX_CHAR)
        End Set
    End Property

    ''' <summary>顧客名よみ</summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property Kana() As String
        Set(ByVal value As String)
            mKana = Trim(value)
            mKana = Replace(mKana, ControlChars.Cr, "")
            mKana = Replace(mKana, ControlChars.Lf, "")
            mKana = Left(mKana, KANA_MAX_CHAR)
        End Set
    End Property

    ''' <summary>顧客郵便番号</summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property Yubin() As String
        Set(ByVal value As String)
            mYubin = Trim(value)
            mYubin = Replace(mYubin, ControlChars.Cr, "")
            ' Postal codes are cleaned but not truncated, unlike most text fields; ZYubin and
            ' ItemName are likewise uncapped.
            mYubin = Replace(mYubin, ControlChars.Lf, "")
        End Set
    End Property

    ''' <summary>顧客住所</summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property Jusyo() As String
        Get
            ' Readable so callers can get the cleaned value already cut to 50 characters.
            Return mJusyo
        End Get
        Set(ByVal value As String)
            mJusyo = Trim(value)
            mJusyo = Replace(mJusyo, ControlChars.Cr, "")
            mJusyo = Replace(mJusyo, ControlChars.Lf, "")
            mJusyo = Left(mJusyo, JUSYO_MAX_CHAR)
        End Set
    End Property

    ''' <summary>顧客電話番号</summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property Tel() As String
        Set(ByVal value As String)
            mTel = Trim(value)
            mTel = Replace(mTel, ControlChars.Cr, "")
            mTel = Replace(mTel, ControlChars.Lf, "")
            mTel = Left(mTel, TEL_MAX_CHAR)
        End Set
    End Property

    ''' <summary>顧客メールアドレス</summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property EMail() As String
        Set(ByVal value As String)
            mEMail = Trim(value)
            mEMail = Replace(mEMail, ControlChars.Cr, "")
            mEMail = Replace(mEMail, ControlChars.Lf, "")
            mEMail = Left(mEMail, EMAIL_MAX_CHAR)
        End Set
    End Property

    ''' <summary>配送先会社名</summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property ZCompany() As String
        Set(ByVal value As String)
            mZCompany = Trim(value)
            mZCompany = Replace(mZCompany, ControlChars.Cr, "")
            mZCompany = Replace(mZCompany, ControlChars.Lf, "")
            mZCompany = Left(mZCompany, ZCOMPANY_MAX_CHAR)
        End Set
    End Property

    ''' <summary>配送先部署名</summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property ZDivision() As String
        Set(ByVal value As String)
            mZDivision = Trim(value)
            mZDivision = Replace(mZDivision, ControlChars.Cr, "")
            mZDivision = Replace(mZDivision, ControlChars.Lf, "")
            mZDivision = Left(mZDivision, ZDIVISION_MAX_CHAR)
        End Set
    End Property

    ''' <summary>お届け先宛名</summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property ZSimei() As String
        Set(ByVal value As String)
            mZSimei = Trim(value)
            mZSimei = Replace(mZSimei, ControlChars.Cr, "")
            mZSimei = Replace(mZSimei, ControlChars.Lf, "")
            mZSimei = Left(mZSimei, ZSIMEI_MAX_CHAR)
        End Set
    End Property

    ''' <summary>配送先郵便番号</summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property ZYubin() As String
        Set(ByVal value As String)
            mZYubin = Trim(value)
            mZYubin = Replace(mZYubin, ControlChars.Cr, "")
            mZYubin = Replace(mZYubin, ControlChars.Lf, "")
        End Set
    End Property

    ''' <summary>配送先住所</summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property ZJusyo() As String
        Set(ByVal value As String)
            mZJusyo = Trim(value)
            mZJusyo = Replace(mZJusyo, ControlChars.Cr, "")
            mZJusyo = Replace(mZJusyo, ControlChars.Lf, "")
            mZJusyo = Left(mZJusyo, ZJUSYO_MAX_CHAR)
        End Set
    End Property

    ''' <summary>配送先電話番号</summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property ZTel() As String
        Set(ByVal value As String)
            mZTel = Trim(value)
            mZTel = Replace(mZTel, ControlChars.Cr, "")
            mZTel = Replace(mZTel, ControlChars.Lf, "")
            mZTel = Left(mZTel, ZTEL_MAX_CHAR)
        End Set
    End Property

    ''' <summary>配達方法(支払方法)</summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property Payment() As PaymentNo
        Set(ByVal value As PaymentNo)
            ' Stored as its integer value; Output compares it against pnCredit to decide which
            ' card columns to write.
            mPayment = value
        End Set
    End Property

    ''' <summary>カード情報(各社差異あり)</summary>
    ''' <value></value>
    ''' <remarks>
    ''' ＜現在の対応＞
    ''' ★店舗Gearカード：・カード名称：支払方法 | ・カード情報：カード会社名:カード番号:有効期限:支払方法:取引番号   
    ''' 
    ''' ＊仮としてGearカードを定義しておく
    ''' </remarks>
    Public WriteOnly Property cardInfo() As String
        Set(ByVal value As String)

            ' An empty or Nothing value leaves the card fields as they are, which after Clear
            ' means an empty number and expiry and installment 1.
            If Len(value) = 0 Then
                Exit Property
            End If

            ' Two layouts are handled: the one checkShopGearCardInfo reports as 1 (card number in
            ' field 2, expiry in field 3, installment text in field 4) and every other colon
            ' string (card number in field 1, expiry in field 2, optional numeric installment in
            ' field 5).
            Dim _card() As String = Split(value, ":")
            If checkShopGearCardInfo(value) = 0 Then
                ' With fewer than three fields the card number and expiry keep their previous
                ' values.
                If UBound(_card) > 1 Then
                    'カード情報から必用なデータのみ取り出し
                    mCardNo = Trim(_card(1))
                    mCardExpired = changeExpiredMonth(Trim(_card(2)))
                End If

                If UBound(_card) > 4 Then
                    ' The raw sixth field is passed to StringLib.EmptyToZeroI without trimming.
                    mCardWay = StringLib.EmptyToZeroI(_card(5))
                End If
            Else
                'カード情報から必用なデータのみ取り出し
                mCardNo = Trim(_card(2))
                mCardExpired = changeExpiredMonth(Trim(_card(3)))
                ' カード支払い区分設定
                mCardWay = checkShopGearCardDivideWay(_card(4))
            End If
            _card = Nothing

        End Set
    End Property

    ''' <summary>請求額</summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property SeiGaku() As Decimal
        Set(ByVal value As Decimal)
            mSeiGaku = value
        End Set
    End Property

    ''' <summary>商品名等</summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property ItemName() As String
        Set(ByVal value As String)
            ' Item text is cleaned but not truncated.
            mItemName = Trim(value)
            mItemName = Replace(mItemName, ControlChars.Cr, "")
            mItemName = Replace(mItemName, ControlChars.Lf, "")
        End Set
    End Property

    ''' <summary>商品単価</summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property Tanka() As Decimal
        Set(ByVal value As Decimal)
            mTanka = value
        End Set
    End Property

    ''' <summary>数量</summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property Suryo() As Decimal
        Set(ByVal value As Decimal)
            mSuryo = value
        End Set
    End Property

#End Region

    ''' <summary>ファイルopen</summary>
    ''' <returns>True  : 成功<br/>
    '''          False : 失敗</returns>
    ''' <remarks>引数にファイル名が必要。</remarks>
    Public Function FileOpen() As Boolean

        If String.IsNullOrWhiteSpace(mFileName) Then
            Return False
        End If

        Dim _sjis As New Common.ShiftJis
        ' The False append argument overwrites an existing file; four empty lines follow as the
        ' header, so the first data row is on line five.
        mSw = New IO.StreamWriter(mFileName, False, _sjis.Encoding)

        'ヘッダー行
        mSw.WriteLine()
        mSw.WriteLine()
        mSw.WriteLine()
        mSw.WriteLine()

        Return True
    End Function

    ''' <summary>
    ''' ファイルドアクティブ解放
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub FileClose()
        ' Nulling mSw makes Output return False and a later Dispose or second FileClose do
        ' nothing.
        If Not mSw Is Nothing Then
            mSw.Close()
            mSw.Dispose()
            mSw = Nothing
        End If
    End Sub

    ''' <summary>
    ''' 出力
    ''' </summary>
    ''' <returns>True  ：成功<br/>
    '''          False : 失敗</returns>
    ''' <remarks></remarks>
    Public Function Output() As Boolean
        ' Without a successful FileOpen the record is dropped and False is returned.
        If mSw Is Nothing Then
            Return False
        End If

        Dim _sb As New System.Text.StringBuilder
        With _sb

            _sb.Length = 0

            ' The ID leads the line unquoted; every later text field is escaped by EscapeForCSV
            ' and wrapped in double quotes.
            .Append(mID.ToString())
            _sb.AppendFormat(",""{0}""", Common.StringLib.EscapeForCSV(mOrdYMD))

            _sb.AppendFormat(",""{0}""", Common.StringLib.EscapeForCSV(mCompany))
            _sb.AppendFormat(",""{0}""", Common.StringLib.EscapeForCSV(mDivision))
            _sb.AppendFormat(",""{0}""", Common.StringLib.EscapeForCSV(mSimei))
            _sb.AppendFormat(",""{0}""", Common.StringLib.EscapeForCSV(mKana))
            _sb.AppendFormat(",""{0}""", Common.StringLib.EscapeForCSV(mYubin))
            _sb.AppendFormat(",""{0}""", Common.StringLib.EscapeForCSV(mJusyo))
            _sb.AppendFormat(",""{0}""", Common.StringLib.EscapeForCSV(mTel))
            _sb.AppendFormat(",""{0}""", Common.StringLib.EscapeForCSV(mEMail))
            _sb.AppendFormat(",""{0}""", Common.StringLib.EscapeForCSV(mZCompany))
            _sb.AppendFormat(",""{0}""", Common.StringLib.EscapeForCSV(mZDivision))
            _sb.AppendFormat(",""{0}""", Common.StringLib.EscapeForCSV(mZSimei))
            ' This comma plus the next format's leading comma leave an empty fourteenth column
            ' between the recipient name and the delivery postal code.
            .Append(",")
            _sb.AppendFormat(",""{0}""", Common.StringLib.EscapeForCSV(mZYubin))
            _sb.AppendFormat(",""{0}""", Common.StringLib.EscapeForCSV(mZJusyo))
            _sb.AppendFormat(",""{0}""", Common.StringLib.EscapeForCSV(mZTel))

            ' Payment goes out as an unquoted integer, 0 when never set.
            _sb.AppendFormat(",{0}", mPayment)
            ' Credit writes the installment code, card number and expiry; any other payment writes
            ' three empty columns instead, so both paths give 25 columns.
            If mPayment = PaymentNo.pnCredit Then
                _sb.AppendFormat(",{0}", mCardWay)
                _sb.AppendFormat(",""{0}""", Common.StringLib.EscapeForCSV(mCardNo))
                _sb.AppendFormat(",""{0}""", Common.StringLib.EscapeForCSV(mCardExpired))
            Else
                .Append(",")
                .Append(",")
                .Append(",")
            End If
            ' Decimal amounts are formatted by AppendFormat with the current culture and written
            ' unquoted.
            _sb.AppendFormat(",{0}", mSeiGaku)
            _sb.AppendFormat(",""{0}""", Common.StringLib.EscapeForCSV(mItemName))
            _sb.AppendFormat(",{0}", mTanka)
            _sb.AppendFormat(",{0}", mSuryo)

        End With

        mSw.WriteLine(_sb.ToString())

        Return True
    End Function
#End Region

#Region "Private Method"

    ''' <summary>
    ''' カード情報(形式)をチェック
    ''' </summary>
    ''' <param name="cardInfo">カード情報</param>
    ''' <returns>1 : ショップGear形式<br/>
    '''          0 : ショップGear以外</returns>
    ''' <remarks></remarks>
    Private Function checkShopGearCardInfo(ByRef cardInfo As String) As Byte

        ' Returns 1 only when the string has at least five colon fields, the third field splits on
        ' "-" into exactly four parts and the fourth field contains "/"; for example
        ' "A:B:a-b-c-d:m/y:x" gives 1, while "A:a-b-c-d:m/y" has only three fields and gives 0.
        Dim _cardFormat As Byte = 0
        ' ショップGear用のオーソリの形式かどうかの判断は困難
        '   一応以下の条件で行う
        Dim _cardInfoCheck() As String = Split(cardInfo, ":")
        If UBound(_cardInfoCheck) >= 4 Then
            Dim _cardNo() As String = Split(_cardInfoCheck(2), "-")
            If UBound(_cardNo) = 3 Then
                If InStr(1, _cardInfoCheck(3), "/") > 0 Then
                    _cardFormat = 1
                End If
            End If
            _cardNo = Nothing
        End If
        _cardInfoCheck = Nothing

        checkShopGearCardInfo = _cardFormat
    End Function

    ''' <summary>
    ''' カード情報内のカード支払い区分に数値を設定
    ''' </summary>
    ''' <param name="cardWay"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function checkShopGearCardDivideWay(ByRef cardWay As String) As Integer

        ' The comparisons are exact and binary, so text with extra spaces or other wording falls
        ' through to digit extraction; when no positive number is found, the default 1 stays.
        Dim _division As Integer = 1
        If StrComp(cardWay, "一括払い", CompareMethod.Binary) = 0 Then
            _division = 1
        ElseIf StrComp(cardWay, "ボーナス払い", CompareMethod.Binary) = 0 Then
            _division = 80
        ElseIf StrComp(cardWay, "リボ払い", CompareMethod.Binary) = 0 Then
            _division = 90
        Else
            ' 上記いずれでもない場合(文字列に回数があるか)
            ' 数値の取り出し        
            Dim _tmp As String = numPicUp(cardWay)
            ' Val filters the extracted text so only a positive number replaces the default.
            If Val(_tmp) > 0 Then
                _division = StringLib.EmptyToZeroI(_tmp)
            End If
        End If

        checkShopGearCardDivideWay = _division

    End Function

    ''' <summary>
    ''' 文字列から数値だけを取り出す
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function numPicUp(ByVal value As String) As String
        Dim i As Integer
        Dim s As String
        Dim rtn As String

        ' Blank input returns "0" rather than an empty string, so callers always get text that Val
        ' reads as a number.
        If Len(Trim(value)) = 0 Then
            rtn = "0"
            Return rtn
        End If

        rtn = String.Empty
        For i = 1 To Len(value)
            '半角に変換
            s = StrConv(Strings.Mid(value, i, 1), VbStrConv.Narrow)
            If IsNumeric(s) Then
                rtn = rtn & s
            End If
        Next i

        ' With no digits found the result is "0", never empty.
        If Len(rtn) = 0 Then
            rtn = "0"
        End If

        numPicUp = rtn
    End Function

    ''' <summary>
    ''' 西暦項がある場合の月項の取得(有効期限の項目を加工)
    ''' </summary>
    ''' <param name="expired"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function changeExpiredMonth(ByVal expired As String) As String

        ' The input is the default result and is returned unchanged whenever the early exit below
        ' is taken.
        changeExpiredMonth = expired

        Dim _pos As Integer = InStr(1, expired, EXPIRE_SEPARATOR)
        ' _pos is 0 when there is no "/" and 1 when "/" comes first; in both cases there is no
        ' month part, so the value is kept.
        If _pos <= 1 Then
            Exit Function
        End If
        Dim _month As String = Left(expired, _pos - 1)
        Dim _year As String = Strings.Mid(expired, _pos + 1)
        ' Only a year part of exactly four characters is cut to its last two, turning "mm/yyyy"
        ' into "mm/yy"; other lengths and the month part are left as they are.
        If Len(_year) = 4 Then
            _year = Strings.Mid(_year, 3)
        End If
        changeExpiredMonth = _month & EXPIRE_SEPARATOR & _year
    End Function

#End Region

#Region "IDisposable Support"
#Region "Member"

    'IDisposable 
    Private disposedValue As Boolean ' 重複する呼び出しを検出するには

#End Region

#Region "Public Method"

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' disposedValue is set even when disposing is False, so any later call skips the release.
        If Not Me.disposedValue Then
            If disposing Then
                ' Same release as FileClose; after FileClose, mSw is already Nothing and this
                ' block does nothing.
                If Not mSw Is Nothing Then
                    mSw.Close()
                    mSw.Dispose()
                    mSw = Nothing
                End If
            End If

        End If
        Me.disposedValue = True
    End Sub

    ' このコードを変更して、破棄可能パターンを正しく実装してください。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
#End Region

End Class
