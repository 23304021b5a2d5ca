Partial Public Class rptTELDARASeikyuInvoice
    Inherits GrapeCity.ActiveReports.SectionReport

    ''' <summary>
    ''' The invoice prints the same work rows (WK_SEIKYU_TELDARA, from the orders in WK_PRINT) as the
    ''' plain invoice: rptTELDARASeikyu builds them, with this report's NOCSDISP setting.
    ''' </summary>
    Private Function MakeWorkTable() As Boolean
        Using seikyu As New rptTELDARASeikyu(_db)
            seikyu.mbytNoCSDisp = mbytNoCSDisp
            Return seikyu.MakeWorkTable()
        End Using
    End Function

End Class
