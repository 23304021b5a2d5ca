' Builds the reduced-tax notice text for this report from the current record's bound fields, and
' tests per-row reduced-tax flags. Both methods read values through NullToZeroI or NullToZeroD, so
' null fields count as zero.
Partial Public Class rptNouhin
    Inherits GrapeCity.ActiveReports.SectionReport

#Region "Nested Classes"

#Region "Delegates"

#End Region

#End Region

#Region "Constants"

    Private Const REDUCED_WORD_LABEL As String = "軽は軽減税率(8%)の商品です。"

#End Region

#Region "Methods"

    ''' <summary>
    ''' 軽減税率適用文言作成メソッド
    ''' </summary>
    ''' <param name="isDispKingaku">金額表示フラグ</param>
    Private Function MakeReducedWord(ByVal isDispKingaku As Boolean) As String

        Dim result As New System.Text.StringBuilder

        ' When amounts are hidden, only the fixed label is returned and no field is read.
        If isDispKingaku = False Then
            Return REDUCED_WORD_LABEL
        End If

        ' A rate is listed only when its amount plus tax is nonzero; e.g. rate 10 and amount 12345
        ' give "10%対象 12,345円".
        If NullToZeroI(Me.Fields("ZEIRATE1KIN").Value) + NullToZeroI(Me.Fields("ZEIRATE1ZEI").Value) <> 0 Then
            result.AppendFormat("{0:0.##}%対象 {1:#,##0}円", NullToZeroD(Me.Fields("ZEIRATE1").Value), NullToZeroI(Me.Fields("ZEIRATE1KIN").Value))
        End If
        If NullToZeroI(Me.Fields("ZEIRATE2KIN").Value) + NullToZeroI(Me.Fields("ZEIRATE2ZEI").Value) <> 0 Then
            If 0 < result.Length Then
                result.Append(" ")
            End If
            result.AppendFormat("{0:0.##}%対象 {1:#,##0}円", NullToZeroD(Me.Fields("ZEIRATE2").Value), NullToZeroI(Me.Fields("ZEIRATE2KIN").Value))
        End If
        If NullToZeroI(Me.Fields("ZEIRATE3KIN").Value) + NullToZeroI(Me.Fields("ZEIRATE3ZEI").Value) <> 0 Then
            If 0 < result.Length Then
                result.Append(" ")
            End If
            result.AppendFormat("旧{0:0.##}%対象 {1:#,##0}円", NullToZeroD(Me.Fields("ZEIRATE3").Value), NullToZeroI(Me.Fields("ZEIRATE3KIN").Value))
        End If
        ' With no rate-2 or rate-3 amount, the text built above is dropped, even a rate-1 entry;
        ' otherwise it is wrapped in parentheses after the label.
        If NullToZeroI(Me.Fields("ZEIRATE2KIN").Value) = 0 AndAlso NullToZeroI(Me.Fields("ZEIRATE3KIN").Value) = 0 Then
            '軽減税率商品名表示だけの処理
            result.Length = 0
            result.Append(REDUCED_WORD_LABEL)
        Else
            result.Insert(0, "軽は軽減税率(8%)の商品です。(").Append(")")
        End If
        Return result.ToString()

    End Function

#End Region

#Region "Functions"

    ''' <summary>
    ''' 軽減商品対象判定
    ''' </summary>
    Private Function IsVisibleReducedKbn(ByVal no As Integer) As Boolean
        Dim result As Boolean = False
        ' no=3 reads field "軽減区分3"; only the value 1 gives True.
        If NullToZeroI(Me.Fields("軽減区分" + no.ToString).Value) = 1 Then
            result = True
        End If
        Return result
    End Function

#End Region

End Class
