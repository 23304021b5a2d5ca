' Builds display text for a delivery invoice report from fields of the current record: a
' per-tax-rate summary line, and a check for whether the reduced-rate mark appears on a numbered
' detail row.
Imports System.Text
Imports GrapeCity.ActiveReports.Document.Section

Partial Public Class rptNouhinInvoice
    Inherits GrapeCity.ActiveReports.SectionReport

    Private Function MakeReducedWord(ByVal isDispKingaku As Boolean) As String
        Dim sbWord As New StringBuilder
        ' When amounts are hidden, the result is the bare label with no separator.
        If Not isDispKingaku Then Return REDUCED_WORD_LABEL

        ' A rate block is added only when its amount plus tax is nonzero, e.g. ZEIRATE1=8,
        ' KIN=1000, ZEI=80 gives "8%対象 1,000円(消費税 80円)".
        If NullToZeroI(Fields("ZEIRATE1KIN").Value) + NullToZeroI(Fields("ZEIRATE1ZEI").Value) <> 0 Then
            sbWord.AppendFormat("{0:0.##}%対象 {1:#,##0}円(消費税 {2:#,##0}円)",
                                NullToZeroD(Fields("ZEIRATE1").Value),
                                NullToZeroI(Fields("ZEIRATE1KIN").Value),
                                NullToZeroI(Fields("ZEIRATE1ZEI").Value))
        End If
        If NullToZeroI(Fields("ZEIRATE2KIN").Value) + NullToZeroI(Fields("ZEIRATE2ZEI").Value) <> 0 Then
            ' The half-width space goes only between blocks, never before the first.
            If 0 < sbWord.Length Then sbWord.Append(" ")
            sbWord.AppendFormat("{0:0.##}%対象 {1:#,##0}円(消費税 {2:#,##0}円)",
                                NullToZeroD(Fields("ZEIRATE2").Value),
                                NullToZeroI(Fields("ZEIRATE2KIN").Value),
                                NullToZeroI(Fields("ZEIRATE2ZEI").Value))
        End If

        If NullToZeroI(Fields("ZEIRATE3KIN").Value) + NullToZeroI(Fields("ZEIRATE3ZEI").Value) <> 0 Then
            If 0 < sbWord.Length Then sbWord.Append(" ")
            ' The third rate block is written with a 旧 prefix.
            sbWord.AppendFormat("旧{0:0.##}%対象 {1:#,##0}円(消費税 {2:#,##0}円)",
                                NullToZeroD(Fields("ZEIRATE3").Value),
                                NullToZeroI(Fields("ZEIRATE3KIN").Value),
                                NullToZeroI(Fields("ZEIRATE3ZEI").Value))
        End If

        ' The label and a full-width space are prefixed even when no block was added.
        sbWord.Insert(0, REDUCED_WORD_LABEL & "　")
        Return sbWord.ToString()
    End Function

    ''' <summary>
    ''' 軽マークを表示するか判定する.
    ''' </summary>
    ''' <param name="no">No.</param>
    ''' <returns>表示する場合:true / その他:false</returns>
    Private Function IsVisibleReducedKbn(ByVal no As Integer) As Boolean
        Dim result As Boolean = False

        ' The field name is suffixed with the number, e.g. no=2 reads "軽減区分2". A null counts as 0,
        ' so only a value of exactly 1 shows the mark.
        Dim reducedKbn As Integer = NullToZeroI(Fields("軽減区分" & no.ToString()).Value)
        If reducedKbn = 1 Then
            result = True
        End If

        Return result
    End Function

End Class
