' Holds the tax rates in force on KijunDate, read from the TAX table into three parallel arrays
' where index i of kbns, rates and oldrates describes one row. The constructor resets the arrays
' and looks up the date reduced rates first applied. GetData has to be called after KijunDate is
' set to load the rates. The rate properties then scan kbns and return the first matching entry's
' value, or 0.
Option Explicit On
Option Strict On
Option Infer On

Imports System.Text
Imports Tortevex.Tsuhan.Data
Imports Tortevex.Tsuhan.Common

Public Class ZeiInfo
    ''' <summary>
    ''' These parallel arrays are kept the same length by Clear and GetData, and after the
    ''' constructor they always hold at least one entry.
    ''' </summary>
    Private kbns() As Integer = DirectCast(Array.CreateInstance(GetType(Integer), 0), Integer())
    Private rates() As Decimal = DirectCast(Array.CreateInstance(GetType(Decimal), 0), Decimal())
    Private oldrates() As Decimal = DirectCast(Array.CreateInstance(GetType(Decimal), 0), Decimal())
    Private _db As Database = Nothing
    Private _kijunDate As DateTime = DateTime.MinValue
    ''' <summary>
    ''' Stays at DateTime.MaxValue when TAX has no row with REDUCEDKBN 1.
    ''' </summary>
    Private _reducedStartDate As DateTime = DateTime.MaxValue

    Public Property KijunDate As DateTime
        Get
            Return Me._kijunDate
        End Get
        Set(ByVal value As DateTime)
            Me._kijunDate = value
        End Set
    End Property

    Public ReadOnly Property IsExistReduced() As Boolean
        Get
            Dim i As Integer
            For i = 0 To kbns.Length - 1
                If kbns(i) = ReducedKbnKind.Reduced Then
                    Return True
                End If
            Next
            Return False
        End Get
    End Property

    Public ReadOnly Property ReducedStartDate() As DateTime
        Get
            Return Me._reducedStartDate
        End Get
    End Property

    Public ReadOnly Property NormalRate() As Decimal
        Get
            Dim i As Integer
            For i = 0 To kbns.Length - 1
                If kbns(i) = ReducedKbnKind.Normal Then
                    Return rates(i)
                End If
            Next
            Return 0
        End Get
    End Property

    Public ReadOnly Property ReducedRate() As Decimal
        Get
            Dim i As Integer
            For i = 0 To kbns.Length - 1
                If kbns(i) = ReducedKbnKind.Reduced Then
                    Return rates(i)
                End If
            Next
            Return 0
        End Get
    End Property

    Public ReadOnly Property OldNormalRate() As Decimal
        Get
            Dim i As Integer
            For i = 0 To kbns.Length - 1
                If kbns(i) = ReducedKbnKind.Normal Then
                    Return oldrates(i)
                End If
            Next
            Return 0
        End Get
    End Property

    Public Sub New(ByRef db As Database)
        _db = db
        Clear()
        GetReducedStartDate()
    End Sub

    ''' <summary>
    ''' Leaves a single entry of kind 0 with zero rates, which is what the properties see before
    ''' GetData or when GetData finds no rows.
    ''' </summary>
    Private Sub Clear()
        Array.Resize(kbns, 1)
        Array.Resize(rates, 1)
        Array.Resize(oldrates, 1)
        kbns(0) = 0
        rates(0) = 0.0D
        oldrates(0) = 0.0D
    End Sub

    Public Sub GetData()
        Clear()
        Dim sSql As StringBuilder = New StringBuilder
        sSql.Append("SELECT")
        sSql.Append(" MAIN.[REDUCEDKBN]")
        sSql.Append(",MAIN.[RATE]")
        sSql.Append(",MAIN.[OLDRATE]")
        sSql.Append(" FROM [TAX] MAIN")
        sSql.Append(" INNER JOIN (")
        sSql.Append("SELECT")
        sSql.Append(" MAX(SUB.[FROM_DATE]) MAXDATE")
        sSql.Append(" FROM [TAX] SUB")
        ' The subquery picks the latest FROM_DATE on or before KijunDate, and the join keeps every
        ' TAX row sharing it. If no FROM_DATE qualifies, MAX yields NULL, nothing joins and the
        ' cleared arrays remain.
        sSql.AppendFormat(" WHERE SUB.[FROM_DATE] <= '{0}'", _kijunDate.ToString("yyyy/MM/dd"))
        sSql.Append(") SUB")
        sSql.Append(" ON SUB.MAXDATE = MAIN.[FROM_DATE]")
        sSql.Append(" ORDER BY")
        sSql.Append(" MAIN.[REDUCEDKBN]")
        Using dt As DataTable = _db.Read(sSql.ToString)
            Dim i As Integer = -1
            For Each dr As DataRow In dt.Rows
                i = i + 1
                ' Array.Resize keeps existing elements, so the arrays grow by one per row and the
                ' first row overwrites the entry left by Clear.
                Array.Resize(kbns, i + 1)
                Array.Resize(rates, i + 1)
                Array.Resize(oldrates, i + 1)
                kbns(i) = StringLib.EmptyToZeroI(dr("REDUCEDKBN").ToString)
                ' Percentages become fractions, so a RATE of 10 is held as 0.1.
                rates(i) = StringLib.EmptyToZeroD(dr("RATE").ToString) / 100
                oldrates(i) = StringLib.EmptyToZeroD(dr("OLDRATE").ToString) / 100
            Next
        End Using

    End Sub
    ''' <summary>
    ''' 軽減税率適用が初めて実施された日を取得します
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GetReducedStartDate()
        Dim sSql As StringBuilder = New StringBuilder
        sSql.Append("SELECT")
        sSql.Append(" MIN([FROM_DATE])")
        sSql.Append(" FROM [TAX]")
        sSql.Append(" WHERE [REDUCEDKBN] = 1")
        Using dt As DataTable = _db.Read(sSql.ToString)
            ' MIN returns one row holding NULL even when nothing matches, so the null check is
            ' what keeps the MaxValue default.
            If 0 < dt.Rows.Count AndAlso Not dt.Rows(0).IsNull(0) Then
                _reducedStartDate = CDate(dt.Rows(0).Item(0))
            End If
        End Using
    End Sub
End Class
