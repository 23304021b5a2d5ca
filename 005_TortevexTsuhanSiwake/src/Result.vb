''' <summary>
''' 仕訳結果（仕訳フォーマットの一項目とその値）
''' </summary>
''' <remarks>
''' One entry is made per FIELD row. The parsers add numbered copies for repeated items, and
''' Array.Sort puts entries in output column order: FIELD.ORD first, then the slide position.
''' </remarks>
Public Class Result
    Implements IComparable

    ''' <summary>項目の型</summary>
    Public Enum ItemTypeKind
        [String] = 0
        Numeric = 1
    End Enum

    ''' <summary>項目名（本文のラベル、パターン名）</summary>
    Public Property FieldName As String = String.Empty
    ''' <summary>仕訳結果の値</summary>
    Public Property FieldValue As String = String.Empty
    ''' <summary>仕訳先フィールド名（"*"を含むとスライド項目）</summary>
    Public Property DbFieldName As String = String.Empty
    ''' <summary>結果出力時のフィールド名</summary>
    Public Property OutputFieldName As String = String.Empty
    ''' <summary>セクション名</summary>
    Public Property Section As String = String.Empty
    ''' <summary>他テーブル（CHUMON_D、CHUMON_Z）</summary>
    Public Property OtherTable As String = String.Empty
    ''' <summary>項目の型</summary>
    Public Property ItemType As ItemTypeKind = ItemTypeKind.String
    ''' <summary>複数行（0:1行目のみ）</summary>
    Public Property Multiline As Byte = 0
    ''' <summary>送付先番号</summary>
    Public Property DestinationNo As Integer = 0
    ''' <summary>フィールドの位置（FIELD.ORD）</summary>
    Public Property Order As Integer = 0
    ''' <summary>スライド位置</summary>
    Public Property SlideValue As Integer = 0
    ''' <summary>本文中の一致位置（-1:未検出）</summary>
    Public Property HitPosition As Integer = -1
    ''' <summary>スライド項目の元（この項目自体は出力しない）</summary>
    Public Property IsCopyFrom As Boolean = False

    ''' <summary>
    ''' 全項目を複写します。
    ''' </summary>
    ''' <remarks>The copy is an output item, so IsCopyFrom is not carried over.</remarks>
    Public Sub Copy(ByVal target As Result)
        target.FieldName = Me.FieldName
        target.FieldValue = Me.FieldValue
        target.DbFieldName = Me.DbFieldName
        target.OutputFieldName = Me.OutputFieldName
        target.Section = Me.Section
        target.OtherTable = Me.OtherTable
        target.ItemType = Me.ItemType
        target.Multiline = Me.Multiline
        target.DestinationNo = Me.DestinationNo
        target.Order = Me.Order
        target.SlideValue = Me.SlideValue
        target.HitPosition = Me.HitPosition
        target.IsCopyFrom = False
    End Sub

    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        Dim other As Result = CType(obj, Result)
        If Me.Order <> other.Order Then
            Return Me.Order.CompareTo(other.Order)
        End If
        Return Me.SlideValue.CompareTo(other.SlideValue)
    End Function

End Class
