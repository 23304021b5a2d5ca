' Collects one shipping record at a time through write-only setters that trim text, remove CR and
' LF and cut values to fixed lengths, then appends the record as one CSV line to a file encoded by
' Common.ShiftJis. The expected order is: set FileName, call FileOpen, then for each record call
' Clear, assign the properties and call Output, and finally call FileClose or Dispose. Field
' values persist between Output calls until Clear or a setter replaces them, so skipping Clear
' carries one record's values into the next line. Output writes nothing and returns False while no
' writer is open.
Imports Tortevex.Tsuhan

''' <summary>
''' ネットプリント出荷データ(配送情報) ViewModel
''' </summary>
''' <remarks></remarks>
Friend Class NPSyuka
    Implements IDisposable

#Region "Member"
    ' ファイル名
    Private mFileName As String = String.Empty
    ''' <summary>
    ''' Writer created by FileOpen and shared by Output; Nothing means no file is open, which
    ''' Output, FileClose and Dispose all test before use.
    ''' </summary>
    Private mSw As IO.StreamWriter = Nothing

    Private mTransfer As String     ' 配送会社
    Private mDenNo As String        ' 受付番号(伝票番号)
    Private mOrdYMD As String       ' 受付日時

    Private mID As Integer        ' 顧客NO 
    Private mSimei As String        ' 顧客名  ※会社名 + 部署 + 氏名
    Private mZSimei As String       ' お届先宛て名  ※会社名 +部署 + 氏名 Or 店舗名
    Private mZJusyo As String       ' お届先住所1 + 住所2

    '文字数制限
    Private Const DENNO_MAX_CHAR As Integer = 20
    ''' <summary>
    ''' Limits are applied with Left, which counts characters rather than bytes, so the byte length
    ''' of a field in the encoded file can exceed these numbers.
    ''' </summary>
    Private Const SIMEI_MAX_CHAR As Integer = 15
    Private Const ZSIMEI_MAX_CHAR As Integer = 15
    Private Const ZJUSYO_MAX_CHAR As Integer = 50

#End Region

#Region "Constructor"
    Public Sub New()
        ' Starting from Clear means no record field begins as Nothing, so an Output without any
        ' setters writes blank quoted fields and an ID of 0.
        Clear()
    End Sub
#End Region

#Region "Public Method"

    ''' <summary>
    ''' クリア
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Clear()
        ' Clear resets only record fields; mFileName and mSw are untouched, so it can run between
        ' records while the file stays open.
        mTransfer = String.Empty
        mDenNo = String.Empty
        mOrdYMD = String.Empty

        mID = 0
        mSimei = String.Empty
        mZSimei = String.Empty
        mZJusyo = String.Empty

    End Sub

    ''' <summary>ファイル名</summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property FileName() As String
        Set(ByVal value As String)
            ' Only stored here; FileOpen is what rejects a null, empty or whitespace-only name.
            mFileName = value
        End Set
    End Property

    ''' <summary>配送会社</summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property Transfer() As String
        Set(ByVal value As String)
            ' VB Trim returns an empty string for Nothing, so a null carrier becomes an empty
            ' field; CR and LF are stripped so the value cannot split the CSV line.
            mTransfer = Trim(value)
            mTransfer = Replace(mTransfer, ControlChars.Cr, "")
            mTransfer = Replace(mTransfer, ControlChars.Lf, "")
            ' ★配送会社をヤマト運輸の番号とする
            '  （DHLの場合でもヤマト運輸としシステムにて再現する）
            If InStr(1, mTransfer, "ヤマト", CompareMethod.Text) > 0 Or _
               InStr(1, mTransfer, "クロネコ", CompareMethod.Text) > 0 Then
                ' The text compare is case-insensitive and matches either keyword anywhere in the
                ' value; a match is replaced by the code "12", while any other carrier text is
                ' written as given and is not truncated.
                mTransfer = "12"
            End If
        End Set
    End Property

    ''' <summary>受付番号(伝票番号)</summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property DenNo() As String
        Set(ByVal value As String)
            mDenNo = Trim(value)
            mDenNo = Replace(mDenNo, ControlChars.Cr, "")
            mDenNo = Replace(mDenNo, ControlChars.Lf, "")
            ' Truncation runs after the line breaks are removed, so the 20-character limit applies
            ' to the cleaned text.
            mDenNo = Left(mDenNo, DENNO_MAX_CHAR)
        End Set
    End Property

    ''' <summary>受付日時(注文日時)</summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property OrdYMD() As String
        Set(ByVal value As String)
            mOrdYMD = Trim(value)
            Dim _dtTemp As DateTime = Nothing
            If DateTime.TryParse(mOrdYMD, _dtTemp) Then
                ' When the text parses under the current culture it becomes a date-only string
                ' (any time part is dropped, and "/" in the format is the culture's date
                ' separator); otherwise the trimmed text is kept and written unchanged.
                mOrdYMD = _dtTemp.ToString("yyyy/MM/dd")
            End If
        End Set
    End Property

    ''' <summary>顧客ID</summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property ID() As Integer
        Set(ByVal value As Integer)
            ' Written unquoted as a plain number; 0 after Clear.
            mID = value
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

    ''' <summary>配送先住所1</summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property ZJusyo() As String
        Get
            ' The only readable property; it returns the cleaned value already cut to 50
            ' characters.
            Return mZJusyo
        End Get
        Set(ByVal value As String)
            mZJusyo = Trim(value)
            mZJusyo = Replace(mZJusyo, ControlChars.Cr, "")
            mZJusyo = Replace(mZJusyo, ControlChars.Lf, "")
            mZJusyo = Left(mZJusyo, ZJUSYO_MAX_CHAR)
        End Set
    End Property

    ''' <summary>ファイルopen</summary>
    ''' <returns>True  : 成功<br/>
    '''          False : 失敗</returns>
    ''' <remarks>引数にファイル名が必要。</remarks>
    Public Function FileOpen() As Boolean

        ' Returns False without creating a writer, so a later Output also returns False.
        If String.IsNullOrWhiteSpace(mFileName) Then
            Return False
        End If

        Dim _sjis As New Common.ShiftJis
        ' The False append argument overwrites an existing file; the stream then gets one empty
        ' line as its header, so data rows start on the second line.
        mSw = New IO.StreamWriter(mFileName, False, _sjis.Encoding)

        'ヘッダー行
        mSw.WriteLine()

        Return True
    End Function

    ''' <summary>
    ''' ファイルドアクティブ解放
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub FileClose()
        ' Setting mSw to Nothing lets Output and Dispose see the file as closed, and makes a
        ' second FileClose do nothing.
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
        ' Without a successful FileOpen there is no writer, so the record is dropped and False is
        ' returned.
        If mSw Is Nothing Then
            Return False
        End If

        Dim _sb As New System.Text.StringBuilder
        With _sb

            _sb.Length = 0

            ' The line has nine columns: carrier, slip number, date, an empty column, ID, customer
            ' name, a constant 1, recipient name, address; each text value is passed through
            ' EscapeForCSV and wrapped in double quotes.
            _sb.AppendFormat("""{0}""", Common.StringLib.EscapeForCSV(mTransfer))
            _sb.AppendFormat(",""{0}""", Common.StringLib.EscapeForCSV(mDenNo))
            _sb.AppendFormat(",""{0}""", Common.StringLib.EscapeForCSV(mOrdYMD))
            ' This comma together with the comma that leads the ID format produces the empty
            ' fourth column.
            .Append(",")

            .AppendFormat(",{0}", mID)
            _sb.AppendFormat(",""{0}""", Common.StringLib.EscapeForCSV(mSimei))
            ' Seventh column is always the unquoted literal 1, whatever the record holds.
            .Append(",1")
            _sb.AppendFormat(",""{0}""", Common.StringLib.EscapeForCSV(mZSimei))
            _sb.AppendFormat(",""{0}""", Common.StringLib.EscapeForCSV(mZJusyo))

        End With

        ' One call writes exactly one line; nothing is flushed here beyond what the writer does
        ' itself.
        mSw.WriteLine(_sb.ToString())

        Return True
    End Function

#End Region

#Region "IDisposable Support"
#Region "Member"
    Private disposedValue As Boolean ' 重複する呼び出しを検出するには
#End Region

#Region "Public Method"

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' disposedValue is set even when disposing is False, so any later Dispose call skips the
        ' release entirely.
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
