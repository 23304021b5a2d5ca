''' <summary>
''' Report whose start handler names the output document after the title label and stamps the
''' current local print time.
''' </summary>
Public Class rptPaymentConviniList

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Both values are set once, when the report starts.
    ''' </summary>
    Private Sub rptPaymentConviniList_ReportStart(sender As System.Object, e As System.EventArgs) Handles Me.ReportStart
        'レポート名
        Me.Document.Name = Me.lblTitle.Text
        '印刷日
        Me.lblPrintDate.Text = Date.Now.ToString("yyyy/MM/dd HH:mm:ss")
    End Sub

End Class
