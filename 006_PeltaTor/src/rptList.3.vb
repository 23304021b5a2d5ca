' Keeps the database, report record and print options in this report's fields.
Imports System.Text
Imports Tortevex.Tsuhan.Data

Partial Public Class rptList
    Inherits GrapeCity.ActiveReports.SectionReport

    ''' <summary>
    ''' Code page 932 is Shift_JIS.
    ''' </summary>
    Private sjisEnc As Encoding = Encoding.GetEncoding(932)

    Public Sub SetterReport(ByRef rep As Report)
        dbRep = rep
    End Sub

    Public Sub SetterPrintOption(ByRef opt As SelectReport.PrintOption)
        printOption = opt
    End Sub

    ''' <summary>
    ''' Designer setup runs first, then the database is stored.
    ''' </summary>
    Public Sub New(ByRef db As Database)

        ' この呼び出しは、Active Reports デザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _db = db

    End Sub

End Class
