' Decides how a customer record should be written by comparing caller-supplied details with rows
' of the CUSTOMER table. Callers set the properties first, and the setters normalize the input:
' spaces and line breaks are stripped, the phone is narrowed and de-hyphenated, and a search name
' is cut from the name. CheckCustomer then queries by name prefix plus phone and by phone alone,
' and leaves its verdict in UpdateMode, No and the OldData properties. ShowSelectForm opens a
' modal CustomerUpdate dialog that is handed this same instance. Fields keep their values between
' calls, so one instance carries the results of its last check.
Imports Tortevex.Tsuhan.Data
Imports Tortevex.Tsuhan.Common
Imports System.Linq
Imports System.Text

Public Class CustomerCheck

    ''' <summary>
    ''' _db runs every query and is passed to the dialog, and _owner becomes the dialog's Owner; the
    ''' constructor stores both as given without checking them.
    ''' </summary>
    Private _db As Database = Nothing
    Private _company As String = String.Empty
    Private _division As String = String.Empty
    ''' <summary>
    ''' _simei holds the whole name with spaces and line breaks removed, and it is the value
    ''' matching compares; the shortened form used for searching lives in _searchName.
    ''' </summary>
    Private _simei As String = String.Empty
    Private _kana As String = String.Empty
    Private _yubin As String = String.Empty
    Private _jusyo As String = String.Empty
    Private _tel As String = String.Empty
    Private _eMail As String = String.Empty
    Private _kbn As Byte = 0                            '区分 1: medb
    Private _selectFormCaption As String = String.Empty 'selectFormのタイトル
    Private _owner As System.Windows.Window = Nothing
    Private _oldDataNoCustNo As Byte = 0                '顧客NO取得時 0:顧客Noがnullでない or 1:顧客Noがnull
    Private _oldDataCustNo As String = String.Empty     '顧客番号
    ''' <summary>
    ''' Only the Simei setter writes this, so it stays empty until Simei is set; CheckCustomer uses
    ''' it as a LIKE prefix and ShowSelectForm passes it to the dialog.
    ''' </summary>
    Private _searchName As String = String.Empty        '名前
    ''' <summary>
    ''' Receives 顧客NO of a matched row from CheckCustomer, read through StringLib.EmptyToZeroI.
    ''' </summary>
    Private _No As Integer
    ''' <summary>
    ''' Stored without normalization; CheckCustomer treats Nothing or empty as no customer number
    ''' supplied, and that choice selects different branches.
    ''' </summary>
    Private _CustNo As String
    Private _UpdateMode As CustomerUpdateMode
    ''' <summary>
    ''' 顧客更新処理の分岐コード
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum CustomerUpdateMode As Integer
        ''' <summary>
        ''' CheckCustomer assigns only NO_OPE, DATA_INSERT, DATA_UPDATE_NOASK, DATA_UPDATE and
        ''' DATA_UPDATE_CUST; the other values are never set in this class.
        ''' </summary>
        NO_OPE = 0                  '0 - 処理なし
        DATA_INSERT = 1             '1 - 新規登録（INSERT)※基本このパターン
        DATA_UPDATE_NOASK = 2       '2 - 更新（UPDATE)※顧客マスターメンテナンスのみ
        DATA_UPDATE = 3             '3 - 更新（顧客番号更新を伴わない）
        DATA_UPDATE_CUST_NOASK = 4  '4 - 更新（UPDATE)※顧客マスターメンテナンスのみ※オウム返し専用
        DATA_UPDATE_CUST = 5        '5 - 更新（顧客番号を更新する）
        DATA_CUSTNO_SET = 6         '6 - 使われてない
        NO_UPDATE = 7               '7 - 更新なし
        DATA_REVERSE = 8            '8 - 更新後、Noのみ戻す

    End Enum

    ''' <summary>
    ''' 顧客Noを取得するクラス
    ''' </summary>
    ''' <param name="db">データベース情報</param>
    ''' <param name="owner">親ウィンドウ</param>
    ''' <remarks></remarks>
    Public Sub New(ByRef db As Database, ByRef owner As System.Windows.Window)
        '顧客Noを取得するクラス
        MyBase.New()
        Me._db = db
        Me._owner = owner
    End Sub


    Public Property No() As Integer
        Set(ByVal value As Integer)
            Me._No = value
        End Set
        Get
            Return Me._No
        End Get
    End Property


    Public Property Tel() As String
        Get
            Return _tel
        End Get
        Set(ByVal value As String)
            ' Full-width characters are narrowed before the hyphens are dropped, so 03-1234-5678
            ' is stored as 0312345678, the form compared with 検索用TEL番号.
            _tel = StrConv(value, VbStrConv.Narrow).Replace("-", String.Empty)
        End Set
    End Property


    Public Property CustNo() As String
        Set(ByVal value As String)
            Me._CustNo = value
        End Set
        Get
            Return Me._CustNo
        End Get
    End Property


    Public Property Company() As String
        Get
            Return _company
        End Get
        Set(ByVal value As String)
            ' Company, Division, Kana and Jusyo go through RemoveSpaceCrLf, the same function
            ' CheckCustomer applies to the stored columns, so matching ignores spacing and line
            ' breaks on both sides.
            _company = Me.RemoveSpaceCrLf(value)
        End Set
    End Property


    Public Property Division() As String
        Get
            Return _division
        End Get
        Set(ByVal value As String)
            _division = Me.RemoveSpaceCrLf(value)
        End Set
    End Property



    Public Property Simei() As String
        Get
            Return _simei
        End Get
        Set(ByVal value As String)
            ' _simei loses every space, while _searchName below is built from the raw value so
            ' that the space between the parts of the name is still there to split on.
            _simei = Me.RemoveSpaceCrLf(value)

            ' 顧客検索用の名前からファーストネームを抽出(全角スペースを半角へ置き換え)
            _searchName = Me.ReplaceFullWidthSpace(value)
            If 0 < _searchName.IndexOf(" ") Then
                _searchName = _searchName.Substring(0, _searchName.IndexOf(" "))
            End If
        End Set
    End Property


    Public Property Kana() As String
        Get
            Return _kana
        End Get
        Set(ByVal value As String)
            _kana = Me.RemoveSpaceCrLf(value)
        End Set
    End Property


    Public Property Yubin() As String
        Get
            Return _yubin
        End Get
        Set(ByVal value As String)
            ' StringLib.PicupNum is also applied to the stored 郵便番号 in CheckCustomer, so both
            ' sides of the postal-code comparison share one form.
            _yubin = StringLib.PicupNum(value)
        End Set
    End Property


    Public Property Jusyo() As String
        Get
            Return _jusyo
        End Get
        Set(ByVal value As String)
            _jusyo = Me.RemoveSpaceCrLf(value)
        End Set
    End Property


    ''' <summary>
    ''' e-mail
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property EMail() As String
        Get
            Return _eMail
        End Get
        Set(ByVal value As String)
            ' Only CR and LF are removed here; spaces are kept, unlike in the name fields.
            _eMail = value.Replace(vbCr, String.Empty).Replace(vbLf, String.Empty)
        End Set
    End Property


    ''' <summary>
    ''' A value of 1 makes the kana comparison always succeed, and _kbn is also compared with each
    ''' row's 顧客区分 to choose between DATA_UPDATE_NOASK and NO_OPE.
    ''' </summary>
    Public WriteOnly Property Kbn() As Byte
        Set(ByVal value As Byte)
            _kbn = value
        End Set
    End Property


    Public Property UpdateMode() As CustomerUpdateMode
        Get
            ' Read after CheckCustomer; it can also be set directly, and the next CheckCustomer
            ' call overwrites it.
            Return Me._UpdateMode
        End Get
        Set(ByVal value As CustomerUpdateMode)
            Me._UpdateMode = value
        End Set
    End Property


    Public WriteOnly Property SelectFormCaption() As String
        Set(ByVal value As String)
            Me._selectFormCaption = value
        End Set
    End Property


    Public Property SelectFormLabel() As String
        Get
            Return Me._SelectFormLabel
        End Get

        Set(ByVal value As String)
            Me._SelectFormLabel = value
        End Set
    End Property
    ''' <summary>
    ''' Copied into the dialog's lblCaption.Content when ShowSelectForm runs.
    ''' </summary>
    Dim _SelectFormLabel As String

    ''' <summary>
    ''' Reads 1 after a check in which CustNo was supplied and a fully matching row had no 顧客番号;
    ''' CheckCustomer never sets it back to 0.
    ''' </summary>
    Public ReadOnly Property OldData_NoCustNo() As Byte
        Get
            Return _oldDataNoCustNo
        End Get
    End Property


    ''' <summary>
    ''' Holds the stored 顧客番号 of a fully matching row when that number differs from CustNo, or when
    ''' CustNo is empty and the row has one.
    ''' </summary>
    Public ReadOnly Property OldData_CustNo() As String
        Get
            Return Me._oldDataCustNo
        End Get
    End Property


    Public Sub ShowSelectForm()
        ' The dialog gets the shortened search name rather than the full Simei, along with CustNo,
        ' the caption and the label, so all of these should be set before this call.
        Dim updateForm As New CustomerUpdate(Me._db)


        updateForm.Simei = Me._searchName
        updateForm.CustNo = Me._CustNo
        updateForm.Title = Me._selectFormCaption
        updateForm.lblCaption.Content = Me._SelectFormLabel

        ' The dialog receives this instance through CustCheck.
        updateForm.CustCheck = Me
        updateForm.Owner = Me._owner
        ' ShowDialog blocks until the dialog closes, so anything written back through CustCheck is
        ' visible to the caller when this returns.
        updateForm.ShowDialog()

    End Sub


    ''' <summary>
    ''' Expects Tel, Simei and the comparison fields to be set first. Every call assigns
    ''' _UpdateMode, because each branch sets it, and in the loops the first row always does,
    ''' whether it matches or not.
    ''' </summary>
    Public Sub CheckCustomer()
        Dim sql_namePhone As String
        ' Selects rows whose 顧客名 starts with the search name and whose search phone equals the
        ' normalized Tel, with both values passed through _db.Escape inside the quotes. The XML
        ' literal's Value carries its indentation, so the text is trimmed and its tabs become
        ' spaces.
        sql_namePhone = <SQL>
									SELECT 
										[顧客区分]
										,[顧客番号]
										,[顧客NO]
										,[顧客会社名]
										,[顧客所属]
										,[顧客名]
										,[顧客名カナ]
										,[郵便番号]
										,[住所]
										,[TEL番号]
										,[TEL番号2]
										,[TEL番号3]
									FROM [CUSTOMER]
									WHERE [顧客名] LIKE '<%= Me._db.Escape(Me._searchName) %>%'
									 AND [検索用TEL番号] = '<%= Me._db.Escape(Me._tel) %>'
								</SQL>.Value.Trim().Replace(vbTab, " ")

        Dim sql_Phone As String
        sql_Phone = <SQL>
									SELECT
										[顧客区分]
										,[顧客番号]
										,[顧客NO]
										,[顧客会社名]
										,[顧客所属]
										,[顧客名]
										,[顧客名カナ]
										,[郵便番号]
										,[住所]
										,[TEL番号]
										,[TEL番号2]
										,[TEL番号3]
									FROM [CUSTOMER]
									WHERE [検索用TEL番号] = '<%= Me._db.Escape(Me._tel) %>'
							   </SQL>.Value.Trim().Replace(vbTab, " ")

        ' Both queries always run. The name-and-phone result takes priority, and the phone-only
        ' rows are examined only when the first query returned none.
        Using dt_niCusNo As DataTable = Me._db.Read(sql_namePhone)
            Using dt_hikCusNo As DataTable = Me._db.Read(sql_Phone)

                ' When no row shares the phone and there is no CustNo, the record is new. With a
                ' CustNo, a lookup by 顧客番号 decides between a fresh insert and DATA_UPDATE_CUST,
                ' taking 顧客NO from the first row found.
                If dt_niCusNo.Rows.Count = 0 AndAlso dt_hikCusNo.Rows.Count = 0 Then
                    '電話番号と名前がどちらも該当するものがない場合⇒新規登録
                    'データがない場合⇒新規登録
                    If String.IsNullOrEmpty(Me._CustNo) Then
                        Me._UpdateMode = CustomerUpdateMode.DATA_INSERT
                    Else

                        Dim sqlC As String
                        sqlC = <SQL>
									SELECT
										[顧客区分]
										,[顧客番号]
										,[顧客NO]
										,[顧客会社名]
										,[顧客所属]
										,[顧客名]
										,[顧客名カナ]
										,[郵便番号]
										,[住所]
										,[TEL番号]
										,[TEL番号2]
										,[TEL番号3]
									FROM [CUSTOMER]
									WHERE [顧客番号] = '<%= Me._db.Escape(Me._CustNo) %>'
								 </SQL>.Value.Trim().Replace(vbTab, " ")

                        Using dt As DataTable = Me._db.Read(sqlC)
                            If dt.Rows.Count = 0 Then
                                Me._UpdateMode = CustomerUpdateMode.DATA_INSERT
                            Else
                                Me._UpdateMode = CustomerUpdateMode.DATA_UPDATE_CUST
                                Me._No = StringLib.EmptyToZeroI(dt.Rows(0)("顧客NO").ToString)
                            End If
                        End Using

                    End If

                ElseIf 0 < dt_niCusNo.Rows.Count Then
                    Dim row As DataRow
                    Dim matched As Boolean = False
                    ' A fully matching row decides _UpdateMode; a mismatching row sets it only while
                    ' no row has fully matched. _No and _oldDataCustNo are set only on a full match
                    ' and are never cleared, so they can come from an earlier row or an earlier call.
                    For Each row In dt_niCusNo.Rows
                        Dim simei As String = Me.RemoveSpaceCrLf(StringLib.NullToEmpty(row("顧客名").ToString))
                        Dim kana As String = Me.RemoveSpaceCrLf(StringLib.NullToEmpty(row("顧客名カナ").ToString))
                        Dim company As String = Me.RemoveSpaceCrLf(StringLib.NullToEmpty(row("顧客会社名").ToString))
                        Dim syozoku As String = Me.RemoveSpaceCrLf(StringLib.NullToEmpty(row("顧客所属").ToString))
                        Dim yubin As String = StringLib.PicupNum(StringLib.NullToEmpty(row("郵便番号").ToString))
                        Dim jusyo As String = Me.RemoveSpaceCrLf(StringLib.NullToEmpty(row("住所").ToString))

                        '電話番号,名前,住所,市区町村（郵便番号）,会社名,所属がすべて該当する場合⇒顧客Noを取得
                        If StringLib.CompareText(simei, Me._simei) = 0 AndAlso
                            StringLib.CompareText(kana, If(Me._kbn = 1, kana, Me._kana)) = 0 AndAlso
                            StringLib.CompareText(company, Me._company) = 0 AndAlso
                            StringLib.CompareText(syozoku, Me._division) = 0 AndAlso
                            StringLib.CompareText(yubin, Me._yubin) = 0 AndAlso
                            StringLib.CompareText(jusyo, Me._jusyo) = 0 Then

                            ' A later fully matching row overwrites _No and _UpdateMode again, so
                            ' with several full matches the last one in row order wins.
                            Me._No = StringLib.EmptyToZeroI(row("顧客NO").ToString)
                            matched = True

                            ' With a CustNo, an unnumbered row gives DATA_UPDATE with the flag set
                            ' to 1, an equal number defers to the 区分 comparison, and a different
                            ' number records the old number and gives DATA_UPDATE_CUST.
                            If Not (String.IsNullOrEmpty(Me._CustNo)) Then
                                If String.IsNullOrEmpty(row("顧客番号").ToString) Then
                                    '顧客番号が登録されていないデータのNoをCSVから帳票に反映させる場合
                                    Me._UpdateMode = CustomerUpdateMode.DATA_UPDATE
                                    Me._oldDataNoCustNo = 1
                                Else
                                    If StringLib.CompareText(Me._CustNo, StringLib.NullToEmpty(row("顧客番号").ToString)) = 0 Then
                                        ' Example: a _kbn of 1 against a row 顧客区分 of 2 gives 1 <=
                                        ' 2 and so DATA_UPDATE_NOASK, while against 0 it gives
                                        ' NO_OPE.
                                        If (Me._kbn <= StringLib.EmptyToZeroB(row("顧客区分").ToString)) Then
                                            Me._UpdateMode = CustomerUpdateMode.DATA_UPDATE_NOASK
                                        Else
                                            Me._UpdateMode = CustomerUpdateMode.NO_OPE
                                        End If
                                    Else
                                        Me._oldDataCustNo = StringLib.NullToEmpty(row("顧客番号").ToString)
                                        Me._UpdateMode = CustomerUpdateMode.DATA_UPDATE_CUST
                                    End If
                                End If
                            Else
                                ' Without a CustNo, only a _kbn of 0 can lead to an update in this
                                ' branch; any other _kbn gives NO_OPE for a full match.
                                If Me._kbn = 0 Then
                                    If String.IsNullOrEmpty(row("顧客番号").ToString) Then
                                        If (Me._kbn <= StringLib.EmptyToZeroB(row("顧客区分").ToString)) Then
                                            Me._UpdateMode = CustomerUpdateMode.DATA_UPDATE_NOASK
                                        Else
                                            Me._UpdateMode = CustomerUpdateMode.NO_OPE
                                        End If
                                    Else
                                        Me._oldDataCustNo = StringLib.NullToEmpty(row("顧客番号").ToString)
                                        Me._UpdateMode = CustomerUpdateMode.DATA_UPDATE
                                    End If
                                Else
                                    Me._UpdateMode = CustomerUpdateMode.NO_OPE
                                End If
                            End If

                        ElseIf Not matched Then
                            '一致するものが一つもなかった場合
                            Me._UpdateMode = CustomerUpdateMode.DATA_UPDATE
                        End If

                    Next

                ElseIf 0 < dt_hikCusNo.Rows.Count Then
                    Dim row As DataRow
                    Dim matched As Boolean = False
                    ' Matching here works as in the name-and-phone loop, including the rule that
                    ' the last match wins. With CustNo empty there is no _kbn = 0 condition: an
                    ' unnumbered row follows the 区分 comparison, and a numbered row gives
                    ' DATA_UPDATE whatever _kbn is.
                    For Each row In dt_hikCusNo.Rows
                        Dim simei As String = Me.RemoveSpaceCrLf(StringLib.NullToEmpty(row("顧客名").ToString))
                        Dim kana As String = Me.RemoveSpaceCrLf(StringLib.NullToEmpty(row("顧客名カナ").ToString))
                        Dim company As String = Me.RemoveSpaceCrLf(StringLib.NullToEmpty(row("顧客会社名").ToString))
                        Dim syozoku As String = Me.RemoveSpaceCrLf(StringLib.NullToEmpty(row("顧客所属").ToString))
                        Dim yubin As String = StringLib.PicupNum(StringLib.NullToEmpty(row("郵便番号").ToString))
                        Dim jusyo As String = Me.RemoveSpaceCrLf(StringLib.NullToEmpty(row("住所").ToString))

                        '電話番号,名前,住所,市区町村（郵便番号）,会社名,所属がすべて該当する場合⇒顧客Noを取得
                        If StringLib.CompareText(simei, Me._simei) = 0 AndAlso
                            StringLib.CompareText(kana, If(Me._kbn = 1, kana, Me._kana)) = 0 AndAlso
                            StringLib.CompareText(company, Me._company) = 0 AndAlso
                            StringLib.CompareText(syozoku, Me._division) = 0 AndAlso
                            StringLib.CompareText(yubin, Me._yubin) = 0 AndAlso
                            StringLib.CompareText(jusyo, Me._jusyo) = 0 Then
                            Me._No = StringLib.EmptyToZeroI(row("顧客NO").ToString)
                            matched = True
                            If Not (String.IsNullOrEmpty(Me._CustNo)) Then

                                If String.IsNullOrEmpty(row("顧客番号").ToString) Then
                                    '顧客番号が登録されていないデータのNoをCSVから帳票に反映させる場合
                                    Me._UpdateMode = CustomerUpdateMode.DATA_UPDATE
                                    Me._oldDataNoCustNo = 1
                                ElseIf StringLib.CompareText(Me._CustNo, StringLib.NullToEmpty(row("顧客番号").ToString)) = 0 Then
                                    If (Me._kbn <= StringLib.EmptyToZeroB(row("顧客区分").ToString)) Then
                                        Me._UpdateMode = CustomerUpdateMode.DATA_UPDATE_NOASK
                                    Else
                                        Me._UpdateMode = CustomerUpdateMode.NO_OPE
                                    End If
                                Else
                                    Me._oldDataCustNo = StringLib.NullToEmpty(row("顧客番号").ToString)
                                    Me._UpdateMode = CustomerUpdateMode.DATA_UPDATE_CUST

                                End If
                            ElseIf String.IsNullOrEmpty(row("顧客番号").ToString) Then
                                If (Me._kbn <= StringLib.EmptyToZeroB(row("顧客区分").ToString)) Then
                                    Me._UpdateMode = CustomerUpdateMode.DATA_UPDATE_NOASK
                                Else
                                    Me._UpdateMode = CustomerUpdateMode.NO_OPE
                                End If
                            Else
                                Me._oldDataCustNo = StringLib.NullToEmpty(row("顧客番号").ToString)
                                Me._UpdateMode = CustomerUpdateMode.DATA_UPDATE

                            End If

                        ElseIf Not matched Then
                            '一致するものが一つもなかった場合
                            Me._UpdateMode = CustomerUpdateMode.DATA_UPDATE
                        End If

                    Next
                End If

            End Using
        End Using

    End Sub

    ''' <summary>
    ''' 全角スペースを半角へ置き換える
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ReplaceFullWidthSpace(ByRef value As String) As String
        ' Only full-width spaces are converted, so Simei can split on the half-width space alone.
        Return value.Replace("　", " ")
    End Function

    Private Function RemoveSpaceCrLf(ByRef value As String) As String
        Dim sb As New StringBuilder(value)

        ' 顧客の名前・会社名・所属名から半角スペース・全角スペース・改行文字を削除
        ' 既存のDBを生かすため
        sb.Replace("　", " ").Replace(" ", String.Empty).Replace(vbCr, String.Empty).Replace(vbLf, String.Empty)

        Return sb.ToString
    End Function
End Class
