' Holds one detail line of an order as a bindable object whose setters keep its derived values and
' shared notifiers in step. Most setters call Dirty on the shared NotifyDirty instance when the
' new value differs from the stored one, and then always store the value and raise
' PropertyChanged. Setting Tanka or Suryo recomputes Kingaku through CalcKingaku. Setting Kingaku,
' ZeiKbn or ReducedKbn calls Calc on the shared NotifyCalc instance. Setting SyuKbn also sets or
' clears SyuYmd.
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data

Friend Class Detail
    Implements System.ComponentModel.INotifyPropertyChanged

#Region " Implements INotifyPropertyChanged "

    Public Event PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

#End Region

#Region " NX"

    ''' <summary>NX挩</summary>
    ''' <value>int</value>
    ''' <remarks>zɂP̕iڏW񂪑݂̂ŁA̔ԍ仕l</remarks>
    Public Property SoufuNo() As Integer
        Get
            Return _soufuNo
        End Get
        Set(ByVal value As Integer)
            ' SoufuNo never calls Dirty, so changing only this value does not mark the line dirty.
            _soufuNo = value
            RaisePropertyChanged("SoufuNo")
        End Set
    End Property
    Private _soufuNo As Integer = 0

    ''' <summary>iID</summary>
    ''' <value>string</value>
    ''' <remarks>1~53̕iID</remarks>
    Public Property ItemId() As String
        Get
            Return _itemId
        End Get
        Set(ByVal value As String)
            ' Only the Dirty call depends on the comparison; the assignment and PropertyChanged
            ' below run on every set, even when the value is equal. String.Compare here is
            ' case-sensitive, so changing "abc" to "ABC" counts as a change.
            If String.Compare(Me._itemId, value) <> 0 Then
                NotifyDirty.GetInstance().Dirty()
            End If
            _itemId = value
            RaisePropertyChanged("ItemId")
        End Set
    End Property
    Private _itemId As String = String.Empty

    Public Property ItemMei() As String
        Get
            Return _itemMei
        End Get
        Set(ByVal value As String)
            If String.Compare(Me._itemMei, value) <> 0 Then
                NotifyDirty.GetInstance().Dirty()
            End If
            _itemMei = value
            RaisePropertyChanged("ItemMei")
        End Set
    End Property
    Private _itemMei As String = String.Empty

    Public Property Color() As String
        Get
            Return _color
        End Get
        Set(ByVal value As String)
            If String.Compare(Me._color, value) <> 0 Then
                NotifyDirty.GetInstance().Dirty()
            End If
            _color = value
            RaisePropertyChanged("Color")
        End Set
    End Property
    Private _color As String = String.Empty

    Public Property Size() As String
        Get
            Return _size
        End Get
        Set(ByVal value As String)
            If String.Compare(Me._size, value) <> 0 Then
                NotifyDirty.GetInstance().Dirty()
            End If
            _size = value
            RaisePropertyChanged("Size")
        End Set
    End Property
    Private _size As String = String.Empty

    Public Property Genka() As Decimal
        Get
            Return _genka
        End Get
        Set(ByVal value As Decimal)
            If Me._genka <> value Then
                NotifyDirty.GetInstance().Dirty()
            End If
            _genka = value
            RaisePropertyChanged("Genka")
        End Set
    End Property
    ''' <summary>
    ''' Nothing assigned to a Decimal is 0, so Genka, Tanka, Suryo and Kingaku all start at 0.
    ''' </summary>
    Private _genka As Decimal = Nothing

    Public Property Tanka() As Decimal
        Get
            Return _tanka
        End Get
        Set(ByVal value As Decimal)
            If Me._tanka <> value Then
                NotifyDirty.GetInstance().Dirty()
            End If
            ' _tanka must be stored before CalcKingaku runs, because CalcKingaku reads the fields
            ' rather than the incoming value.
            _tanka = value
            RaisePropertyChanged("Tanka")

            CalcKingaku()
        End Set
    End Property
    Private _tanka As Decimal = Nothing

    Public Property Suryo() As Decimal
        Get
            Return _suryo
        End Get
        Set(ByVal value As Decimal)
            If Me._suryo <> value Then
                NotifyDirty.GetInstance().Dirty()
            End If
            _suryo = value
            RaisePropertyChanged("Suryo")

            ' For example, with Tanka 1200, setting Suryo to 3 makes CalcKingaku pass 3600 to
            ' NumberLib.RoundOff, and the Kingaku setter receives the result.
            CalcKingaku()
        End Set
    End Property
    Private _suryo As Decimal = Nothing

    Public Property Kingaku() As Decimal
        Get
            Return _kingaku
        End Get
        Set(ByVal value As Decimal)
            If Me._kingaku <> value Then
                NotifyDirty.GetInstance().Dirty()
            End If
            ' Kingaku can be set directly, but the next Tanka or Suryo set overwrites it with the
            ' computed product.
            _kingaku = value
            RaisePropertyChanged("Kingaku")
            ' Calc runs on every set, changed or not. When the set comes through CalcKingaku, Calc
            ' runs a second time there.
            NotifyCalc.GetInstance().Calc()
        End Set
    End Property
    Private _kingaku As Decimal = Nothing

    Public Property ZeiKbn() As String
        Get
            Return _zeikbn
        End Get
        Set(ByVal value As String)
            If String.Compare(Me._zeikbn, value) <> 0 Then
                NotifyDirty.GetInstance().Dirty()
            End If
            _zeikbn = value
            RaisePropertyChanged("ZeiKbn")
            ' ZeiKbn, ReducedKbn and Kingaku are the setters that call Calc; TaxRate only stores
            ' its value and raises PropertyChanged.
            NotifyCalc.GetInstance().Calc()
        End Set
    End Property
    Private _zeikbn As String = String.Empty

    Public Property SyuKbn() As Short
        Get
            Return _syuKbn
        End Get
        Set(ByVal value As Short)
            If _syuKbn <> value Then
                NotifyDirty.GetInstance().Dirty()
            End If
            _syuKbn = value
            RaisePropertyChanged("SyuKbn")


            ' Comparing a Short with Nothing tests against 0, the value of ShukaKbns.None. For
            ' example, 0 clears SyuYmd, while 1 stamps today's date and then calls SetSyuYmd.
            If SyuKbn = Nothing Then
                SyuYmd = Nothing
            Else
                ' Today's date is stamped on every nonzero set, including re-setting the same
                ' SyuKbn, so an earlier shipping date is replaced. SetSyuYmd is called after
                ' SyuYmd already holds the new date.
                SyuYmd = DateTime.Today
                NotitySetSyuYmd.GetInstance().SetSyuYmd()
            End If
        End Set
    End Property
    Private _syuKbn As Short = Nothing

    Public Property SyuYmd() As Nullable(Of DateTime)
        Get
            Return _syuYmd
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            ' Dirty is called only when both the old and new dates have values and differ. Going
            ' from Nothing to a date, or from a date to Nothing, does not call it here; on the
            ' SyuKbn path, the Dirty call comes from the SyuKbn change instead.
            If Me._syuYmd.HasValue And value.HasValue Then
                If Me._syuYmd.GetValueOrDefault <> value.GetValueOrDefault Then
                    NotifyDirty.GetInstance().Dirty()
                End If
            End If
            _syuYmd = value
            RaisePropertyChanged("SyuYmd")
        End Set
    End Property
    Private _syuYmd As Nullable(Of DateTime) = Nothing

    Public Property Memo() As String
        Get
            Return _memo
        End Get
        Set(ByVal value As String)
            If String.Compare(Me._memo, value) <> 0 Then
                NotifyDirty.GetInstance().Dirty()
            End If
            _memo = value
            RaisePropertyChanged("Memo")
        End Set
    End Property
    Private _memo As String = String.Empty

    Public Property ZSimei() As String
        Get
            Return _zsimei
        End Get
        Set(ByVal value As String)
            ' ZSimei, RecNo and TaxRate raise PropertyChanged but never call Dirty, so setting
            ' them does not mark the line dirty.
            _zsimei = value
            RaisePropertyChanged("ZSimei")
        End Set
    End Property
    Private _zsimei As String = String.Empty

    ''' <summary>
    ''' SvItemId is plain storage with no PropertyChanged and no Dirty, and nothing in this class
    ''' reads it.
    ''' </summary>
    Private _SvItemId As String = String.Empty
    Public Property SvItemId() As String
        Get
            Return _SvItemId
        End Get
        Set(ByVal value As String)
            _SvItemId = value
        End Set
    End Property

    Public Property RecNo() As String
        Get
            Return _recno
        End Get
        Set(ByVal value As String)
            _recno = value
            RaisePropertyChanged("RecNo")
        End Set
    End Property
    Private _recno As String = String.Empty

    Public Property ReducedKbn() As String
        Get
            Return _reducedkbn
        End Get
        Set(ByVal value As String)
            If String.Compare(Me._reducedkbn, value) <> 0 Then
                NotifyDirty.GetInstance().Dirty()
            End If
            _reducedkbn = value
            RaisePropertyChanged("ReducedKbn")
            NotifyCalc.GetInstance().Calc()
        End Set
    End Property
    Private _reducedkbn As String = String.Empty

    Public Property TaxRate() As String
        Get
            Return _taxrate
        End Get
        Set(ByVal value As String)
            _taxrate = value
            RaisePropertyChanged("TaxRate")
        End Set
    End Property
    Private _taxrate As String = String.Empty
#End Region

#Region " Kbn "
    ''' <summary>軽減区分 of a line, as CommonClass.ReducedKbnKind.</summary>
    Public Enum ReducedKbns
        ''' <summary>
        ''' The values equal those of CommonClass.ReducedKbnKind, so converting the number keeps the
        ''' meaning; Old corresponds to OldNormal.
        ''' </summary>
        Normal = CommonClass.ReducedKbnKind.Normal
        Reduced = CommonClass.ReducedKbnKind.Reduced
        Old = CommonClass.ReducedKbnKind.OldNormal
    End Enum

    ''' <summary>出荷区分 of a line: 0 not shipped; any other value shipped.</summary>
    Public Enum ShukaKbns As Short
        None = 0
    End Enum
#End Region

#Region "Raise"
    ''' <summary>
    ''' IݒlύXʒm
    ''' </summary>
    ''' <param name="propertyName">ύXvpeBƈv镶</param>
    ''' <remarks></remarks>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        ' The property name passed in must match the property exactly, or bindings on that
        ' property will not refresh.
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub

    ''' <summary>
    ''' Assigning through the Kingaku property rather than _kingaku makes its Dirty check,
    ''' PropertyChanged and Calc run as well.
    ''' </summary>
    Private Sub CalcKingaku()
        Kingaku = NumberLib.RoundOff(_tanka * _suryo)
        NotifyCalc.GetInstance().Calc()
    End Sub
#End Region

End Class
