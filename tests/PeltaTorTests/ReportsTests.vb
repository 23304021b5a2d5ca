Imports System.IO
Imports PeltaTor
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data
Imports Xunit

''' <summary>
''' The report format file (帳票レイアウト, *.itrf): RptFmtParser reads it into rows, RptFmtMaker
''' (ReportFormat.vb) writes the rows back in the same form.
''' </summary>
Public Class ReportsTests

    ''' <summary>
    ''' The sample is laid out exactly as the maker writes it: tab indentation, CRLF endings, a
    ''' blank line after the name line and a fixed attribute order. Because of this, the final
    ''' equality shows that a read followed by a write loses nothing.
    ''' </summary>
    <Fact>
    Public Sub FormatFileReadsAndWritesBack()
        ' The second field has no title, text, fontname or width. Since the written text must
        ' equal this input, the maker has to leave out attributes that the row does not carry
        ' instead of writing them empty.
        Dim text As String =
            "<name=納品書A4>" & vbCrLf & vbCrLf &
            "<section=PageHeader>" & vbCrLf &
            vbTab & "<field=lblTitle>" & vbCrLf &
            vbTab & vbTab & "<title>表題</title>" & vbCrLf &
            vbTab & vbTab & "<text>納　品　書</text>" & vbCrLf &
            vbTab & vbTab & "<visible>1</visible>" & vbCrLf &
            vbTab & vbTab & "<fontname>ＭＳ 明朝</fontname>" & vbCrLf &
            vbTab & vbTab & "<fontsize>14</fontsize>" & vbCrLf &
            vbTab & vbTab & "<width>2.5</width>" & vbCrLf &
            vbTab & vbTab & "<left>1.25</left>" & vbCrLf &
            vbTab & vbTab & "<top>1.5</top>" & vbCrLf &
            vbTab & "</field>" & vbCrLf &
            "</section>" & vbCrLf &
            "<section=Detail>" & vbCrLf &
            vbTab & "<field=lblMemo>" & vbCrLf &
            vbTab & vbTab & "<visible>0</visible>" & vbCrLf &
            vbTab & vbTab & "<fontsize>9</fontsize>" & vbCrLf &
            vbTab & vbTab & "<left>0</left>" & vbCrLf &
            vbTab & vbTab & "<top>3.75</top>" & vbCrLf &
            vbTab & "</field>" & vbCrLf &
            "</section>" & vbCrLf
        ' A GUID file name in the temp folder keeps concurrent runs apart. The file is written
        ' with the encoding that ShiftJis supplies, which is the same one the parser reads with.
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".itrf")
        File.WriteAllText(path, text, New ShiftJis().Encoding)
        Try
            Dim parser As New RptFmtParser
            parser.fileName = path
            Dim rows() As RptFmtRow = Nothing
            ' Parse returns 1 for these two fields, 0 for the single field in the next test and -1
            ' when there is no file. The result therefore follows the last row index rather than
            ' the count.
            Assert.Equal(1, parser.Parse(rows))
            Assert.Equal("納品書A4", parser.formatName)

            ' Assert.Equal on two arrays compares them element by element, so one check covers
            ' five text fields, including the full-width spaces and characters.
            Assert.Equal({"PageHeader", "lblTitle", "表題", "納　品　書", "ＭＳ 明朝"},
                         {rows(0).Section, rows(0).Name, rows(0).Title, rows(0).Text, rows(0).FontName})
            Assert.Equal(14, rows(0).FontSize)
            ' 2.5, 1.25, 1.5 and 3.75 are exact binary fractions, so comparing the Single values
            ' needs no tolerance.
            Assert.Equal(2.5F, rows(0).Width)
            Assert.Equal(1.25F, rows(0).Left)
            Assert.Equal(1.5F, rows(0).Top)
            ' The attribute text "1" becomes True and "0" becomes False.
            Assert.True(rows(0).Visible)
            Assert.Equal({"Detail", "lblMemo"}, {rows(1).Section, rows(1).Name})
            Assert.False(rows(1).Visible)
            Assert.Equal(3.75F, rows(1).Top)

            Dim written As String = Nothing
            ' VB cannot start a statement with New, so Call is needed. Make returns the text
            ' through its ByRef third argument.
            Call New RptFmtMaker().Make(parser.formatName, rows, written)
            Assert.Equal(text, written)
        Finally
            ' Finally removes the temp file even when an assertion above throws.
            File.Delete(path)
        End Try
    End Sub

    <Fact>
    Public Sub EmptyAttributeKeepsTheFieldsLaterAttributes()
        ' The empty text attribute comes before visible and top. The test checks that an empty
        ' value neither ends the field nor shifts the later attributes.
        Dim text As String =
            "<name=納品書A4>" & vbCrLf & vbCrLf &
            "<section=Detail>" & vbCrLf &
            vbTab & "<field=lblMemo>" & vbCrLf &
            vbTab & vbTab & "<text></text>" & vbCrLf &
            vbTab & vbTab & "<visible>0</visible>" & vbCrLf &
            vbTab & vbTab & "<top>3.75</top>" & vbCrLf &
            vbTab & "</field>" & vbCrLf &
            "</section>" & vbCrLf
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".itrf")
        File.WriteAllText(path, text, New ShiftJis().Encoding)
        Try
            Dim parser As New RptFmtParser
            parser.fileName = path
            Dim rows() As RptFmtRow = Nothing
            ' A single field gives 0, which matches the last-index reading of the result.
            Assert.Equal(0, parser.Parse(rows))
            Assert.Equal(String.Empty, rows(0).Text)
            Assert.False(rows(0).Visible)
            Assert.Equal(3.75F, rows(0).Top)
        Finally
            File.Delete(path)
        End Try
    End Sub

    ''' <summary>
    ''' Neither row sets Section, title or font name. The expected text shows the defaults written
    ''' for a new row: visible 1, fontsize 9, left 0 and top 0.
    ''' </summary>
    <Fact>
    Public Sub RowsWithoutSectionAreWrittenUnderOneOwnItemsSection()
        ' Rows added in the format settings grid have no section.
        Dim first As New RptFmtRow With {.Name = "lblA", .Text = "A"}
        ' Both section-less rows must land in one shared section block, not in one block each.
        Dim second As New RptFmtRow With {.Name = "lblB", .Text = "B"}
        Dim written As String = Nothing
        Call New RptFmtMaker().Make("納品書A4", {first, second}, written)
        Assert.Equal(
            "<name=納品書A4>" & vbCrLf & vbCrLf &
            "<section=【独自項目】>" & vbCrLf &
            vbTab & "<field=lblA>" & vbCrLf &
            vbTab & vbTab & "<text>A</text>" & vbCrLf &
            vbTab & vbTab & "<visible>1</visible>" & vbCrLf &
            vbTab & vbTab & "<fontsize>9</fontsize>" & vbCrLf &
            vbTab & vbTab & "<left>0</left>" & vbCrLf &
            vbTab & vbTab & "<top>0</top>" & vbCrLf &
            vbTab & "</field>" & vbCrLf &
            vbTab & "<field=lblB>" & vbCrLf &
            vbTab & vbTab & "<text>B</text>" & vbCrLf &
            vbTab & vbTab & "<visible>1</visible>" & vbCrLf &
            vbTab & vbTab & "<fontsize>9</fontsize>" & vbCrLf &
            vbTab & vbTab & "<left>0</left>" & vbCrLf &
            vbTab & vbTab & "<top>0</top>" & vbCrLf &
            vbTab & "</field>" & vbCrLf &
            "</section>" & vbCrLf, written)
    End Sub

    <Fact>
    Public Sub MissingFormatFileGivesNoRows()
        ' With no fileName set, Parse already gives -1. Pointing it at a file that does not exist
        ' also gives -1 and leaves formatName empty.
        Dim parser As New RptFmtParser
        Dim rows() As RptFmtRow = Nothing
        Assert.Equal(-1, parser.Parse(rows))
        parser.fileName = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".itrf")
        Assert.Equal(-1, parser.Parse(rows))
        Assert.Equal(String.Empty, parser.formatName)
    End Sub

    <Fact>
    Public Sub CancelBillingOffersEveryFieldItReads()
        ' rptTELDARASeikyu reads Fld_txt1 to 5; Report reads a text only under its label, which SettingPrint shows.
        Dim db As Database = TestDatabase.CreateDatabase()
        Try
            ' Each of the five labels must be non-empty, otherwise the matching text field would
            ' never be offered.
            Dim rep As New Report(db, Report.ReportNo.CNSSEIKYU_NO)
            Assert.DoesNotContain(String.Empty, {rep.Fld_lbl1, rep.Fld_lbl2, rep.Fld_lbl3, rep.Fld_lbl4, rep.Fld_lbl5})
        Finally
            db.Disconnect()
        End Try
    End Sub

    <Fact>
    Public Sub ImportedOrderHasEmptyBillingName()
        ' rptYubinFurikae reads 請求先氏名 through ReportLib.FieldValueString, which throws on DBNull.
        Dim db As Database = TestDatabase.CreateDatabase()
        Try
            ' The order is inserted through the import mapping named in the call. The billing name
            ' column must hold an empty string, not DBNull.
            ImportsTests.Insert(db, "CHUMON", ChumonSQL.AmazonChumon, "電子決済受付No", "A-1", "氏名", "山田 太郎")
            Assert.Equal(String.Empty, db.Read("SELECT [請求先氏名] FROM [CHUMON]").Rows(0)(0))
        Finally
            db.Disconnect()
        End Try
    End Sub

    <Fact>
    Public Sub ValueHoldingItsOwnTagIsInsertedOnce()
        ' A memo that quotes the template tag of its own column.
        Dim dt As New DataTable
        dt.Columns.Add("備考", GetType(String))
        dt.Rows.Add("<@備考@>の欄")
        Dim body As String = "備考: <@備考@>"
        ' Task.Run with a 10-second Wait turns an endless re-replacement into a failed assertion
        ' instead of a hung test run. That could happen if the inserted value were searched again
        ' for its own tag.
        Dim replaced As Boolean = Threading.Tasks.Task.Run(Sub() Call New ReportLib().ReplaceBody(body, dt)).Wait(10000)
        Assert.True(replaced)
        ' The value is inserted once, and the tag text inside it stays as literal text.
        Assert.Equal("備考: <@備考@>の欄", body)
    End Sub

    <Fact>
    Public Sub ConditionOnItsOwnLineAddsNoBlankLineBeforeTheBody()
        Dim dt As New DataTable
        dt.Columns.Add("支払方法", GetType(String))
        dt.Rows.Add("代金引換")
        ' The condition holds, so the body line is kept. The IF and ENDIF lines disappear together
        ' with their own line breaks.
        Dim body As String = "拝啓" & vbCrLf & "<?IF 支払方法 == '代金引換'?>" & vbCrLf & "代引手数料がかかります。" & vbCrLf & "<?ENDIF?>"
        Call New ReportLib().ReplaceBody(body, dt)
        Assert.Equal("拝啓" & vbCrLf & "代引手数料がかかります。" & vbCrLf, body)
        ' An indented condition drops the line break before it, and the one after it takes its place.
        body = "拝啓" & vbCrLf & "  <?IF 支払方法 == '代金引換'?>" & vbCrLf & "代引手数料がかかります。" & vbCrLf & "<?ENDIF?>"
        ' The same input with leading spaces before the IF must give the identical result.
        Call New ReportLib().ReplaceBody(body, dt)
        Assert.Equal("拝啓" & vbCrLf & "代引手数料がかかります。" & vbCrLf, body)
    End Sub

End Class
