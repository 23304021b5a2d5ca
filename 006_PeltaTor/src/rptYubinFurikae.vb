''' <summary>
''' Prints a postal transfer form, one detail row per queued print entry. DataInitialize runs once:
''' it loads this computer's print entries joined to their orders, splits the account number from
''' the report record into single-digit labels, and applies the layout chosen by the report number.
''' Detail_Format then runs for each row, filling the name, the amount digits, the body text and the
''' address. SetterReport must be called before the data is initialized, because both handlers read
''' dbRep without a null check. Every digit label has a twin label that receives the same value, so
''' the form shows it in two places.
''' </summary>
Public Class rptYubinFurikae
    ''' <summary>
    ''' Runs both queries and escapes the computer name; it is set only in the constructor.
    ''' </summary>
    Dim _db As Tortevex.Tsuhan.Data.Database = Nothing
    '本文の差し込みフラグ
    Dim isReplaceBody As Boolean = False
    '帳票レコードを格納
    Dim dbRep As Tortevex.Tsuhan.Data.Report = Nothing
    '印刷オプションを格納
    Dim printOption As SelectReport.PrintOption = Nothing

    '帳票データを受け取る
    Public Sub SetterReport(ByRef rep As Tortevex.Tsuhan.Data.Report)
        ' Report settings give the paper type, account text (Fld_txt1), memo (Fld_txt2), body
        ' template (Fld_txt5) and report number.
        dbRep = rep
    End Sub

    '印刷オプションを受け取る
    Public Sub SetterPrintOption(ByRef opt As SelectReport.PrintOption)
        printOption = opt
    End Sub

    Public Sub New(ByRef db As Tortevex.Tsuhan.Data.Database)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _db = db

        Document.Name = "郵便振替"
    End Sub

    Private Sub rptYubinFurikae_DataInitialize(sender As Object, e As EventArgs) Handles Me.DataInitialize

        ' Only print entries tagged with this computer's name are read, so different machines
        ' queueing prints at the same time do not mix their rows.
        Dim xmlSql As XElement = <SQL><![CDATA[
SELECT
	[CHUMON].*
	,[WK_PRINT].[COMPANY]
	,[WK_PRINT].[SIMEI]
	,[WK_PRINT].[ORD_DATE]
	,[WK_PRINT].[DATE]
	,[WK_PRINT].[BIKO1]
	,[WK_PRINT].[BIKO2]
	,[WK_PRINT].[BIKO3]
	,[WK_PRINT].[ITEM_ID1]
	,[WK_PRINT].[SEK_GAKU]
FROM [WK_PRINT]
	INNER JOIN [CHUMON]
		ON [CHUMON].[ID] = [WK_PRINT].[ID]
WHERE [WK_PRINT].[CLIENT_NAME] = ']]><%= Me._db.Escape(Tortevex.Tsuhan.Common.Common.GetComputerName()) %><![CDATA['
							]]></SQL>
        ' Value joins the CDATA text and the embedded escaped name into one string; Trim strips
        ' the surrounding line breaks and tabs.
        Dim strSql As String = xmlSql.Value.Trim

        Me.DataSource = Me._db.Read(strSql)

        ' Only paper type 0 gets a printed account number and memo; any other type clears those
        ' labels.
        If Me.dbRep.Paper_type = 0 Then
            '普通郵便
            Dim strTmp0 As String = Left(dbRep.Fld_txt1, 5)
            Dim strTmp1 As String = Mid(dbRep.Fld_txt1, 6, 1)
            Dim strTmp2 As String = Trim(Mid(dbRep.Fld_txt1, 7))
            ' Hyphens are removed before splitting, so "00120-3-45678" becomes "00120345678": the
            ' first five characters "00120", the sixth "3", and the rest "45678".
            strTmp2 = Replace(Me.dbRep.Fld_txt1, "-", String.Empty)
            strTmp0 = Left(strTmp2, 5)
            strTmp1 = Mid(strTmp2, 6, 1)
            strTmp2 = Trim(Mid(strTmp2, 7))
            ' Left and Mid return an empty string past the end, so a shorter account number leaves
            ' the later labels blank instead of failing.
            Me.lblKoza_digit_1.Text = Left(strTmp0, 1)
            Me.lblKoza_digit_2.Text = Mid(strTmp0, 2, 1)
            Me.lblKoza_digit_3.Text = Mid(strTmp0, 3, 1)
            Me.lblKoza_digit_4.Text = Mid(strTmp0, 4, 1)
            Me.lblKoza_digit_5.Text = Mid(strTmp0, 5, 1)
            Me.lblKoza_digit_21.Text = Me.lblKoza_digit_1.Text
            Me.lblKoza_digit_22.Text = Me.lblKoza_digit_2.Text
            Me.lblKoza_digit_23.Text = Me.lblKoza_digit_3.Text
            Me.lblKoza_digit_24.Text = Me.lblKoza_digit_4.Text
            Me.lblKoza_digit_25.Text = Me.lblKoza_digit_5.Text

            Me.lblKoza_digit_6.Text = strTmp1
            Me.lblKoza_digit_26.Text = strTmp1

            ' The last part is right-aligned in seven characters: "45678" becomes "  45678",
            ' leaving digit labels 7 and 8 blank. Only the rightmost seven characters are kept if
            ' the part is longer.
            strTmp2 = Right(Space(7) & strTmp2, 7)
            Me.lblKoza_digit_7.Text = Left(strTmp2, 1)
            Me.lblKoza_digit_8.Text = Mid(strTmp2, 2, 1)
            Me.lblKoza_digit_9.Text = Mid(strTmp2, 3, 1)
            Me.lblKoza_digit_10.Text = Mid(strTmp2, 4, 1)
            Me.lblKoza_digit_11.Text = Mid(strTmp2, 5, 1)
            Me.lblKoza_digit_12.Text = Mid(strTmp2, 6, 1)
            Me.lblKoza_digit_13.Text = Mid(strTmp2, 7, 1)

            Me.lblKoza_digit_27.Text = Me.lblKoza_digit_7.Text
            Me.lblKoza_digit_28.Text = Me.lblKoza_digit_8.Text
            Me.lblKoza_digit_29.Text = Me.lblKoza_digit_9.Text
            Me.lblKoza_digit_30.Text = Me.lblKoza_digit_10.Text
            Me.lblKoza_digit_31.Text = Me.lblKoza_digit_11.Text
            Me.lblKoza_digit_32.Text = Me.lblKoza_digit_12.Text
            Me.lblKoza_digit_33.Text = Me.lblKoza_digit_13.Text

            Me.lblMemo2_1.Text = Me.dbRep.Fld_txt2
            Me.lblMemo2_2.Text = Me.lblMemo2_1.Text
        Else
            ' Every account label is cleared explicitly so no value from the layout stays visible
            ' on this paper type.
            Me.lblKoza_digit_1.Text = String.Empty
            Me.lblKoza_digit_2.Text = String.Empty
            Me.lblKoza_digit_3.Text = String.Empty
            Me.lblKoza_digit_4.Text = String.Empty
            Me.lblKoza_digit_5.Text = String.Empty
            Me.lblKoza_digit_21.Text = Me.lblKoza_digit_1.Text
            Me.lblKoza_digit_22.Text = Me.lblKoza_digit_2.Text
            Me.lblKoza_digit_23.Text = Me.lblKoza_digit_3.Text
            Me.lblKoza_digit_24.Text = Me.lblKoza_digit_4.Text
            Me.lblKoza_digit_25.Text = Me.lblKoza_digit_5.Text

            Me.lblKoza_digit_6.Text = String.Empty
            Me.lblKoza_digit_26.Text = String.Empty
            Me.lblKoza_digit_7.Text = String.Empty
            Me.lblKoza_digit_8.Text = String.Empty
            Me.lblKoza_digit_9.Text = String.Empty
            Me.lblKoza_digit_10.Text = String.Empty
            Me.lblKoza_digit_11.Text = String.Empty
            Me.lblKoza_digit_12.Text = String.Empty
            Me.lblKoza_digit_13.Text = String.Empty

            Me.lblKoza_digit_27.Text = Me.lblKoza_digit_7.Text
            Me.lblKoza_digit_28.Text = Me.lblKoza_digit_8.Text
            Me.lblKoza_digit_29.Text = Me.lblKoza_digit_9.Text
            Me.lblKoza_digit_30.Text = Me.lblKoza_digit_10.Text
            Me.lblKoza_digit_31.Text = Me.lblKoza_digit_11.Text
            Me.lblKoza_digit_32.Text = Me.lblKoza_digit_12.Text
            Me.lblKoza_digit_33.Text = Me.lblKoza_digit_13.Text

            Me.lblMemo2_1.Text = String.Empty
            Me.lblMemo2_2.Text = String.Empty
        End If

        ' InStr returns a 1-based position or 0, so any "<@" in the body template turns on per-row
        ' replacement for the whole run.
        If InStr(1, Me.dbRep.Fld_txt5, "<@") <> 0 Then
            '本文フィールドに変換対象文字列があれば差し込みフラグをON
            Me.isReplaceBody = True
        End If

        Dim formFormat As ReportFormat = New ReportFormat
        ' The layout is applied after the labels are filled, using the form file picked by the
        ' report number.
        formFormat.FormConfig(Me, formFormat.FormFileName(Me.dbRep.Report_no))

    End Sub

    Private Sub Detail_Format(sender As Object, e As EventArgs) Handles Detail.Format

        If Not String.IsNullOrEmpty(ReportLib.FieldValueString(Me.Fields("請求先会社名").Value)) OrElse Not String.IsNullOrEmpty(ReportLib.FieldValueString(Me.Fields("請求先所属").Value)) Then
            Me.lblNAME.Text = ReportLib.FieldValueString(Me.Fields("請求先会社名").Value) & " " & ReportLib.FieldValueString(Me.Fields("請求先所属").Value) & "　様"
        Else
            Me.lblNAME.Text = ReportLib.FieldValueString(Me.Fields("請求先氏名").Value) & "　様"
        End If

        Me.lblNAME2.Text = Me.lblNAME.Text

        ' The amount is right-aligned in eight characters: 12500 becomes "   12500", so labels 1
        ' to 3 are blank and labels 4 to 8 hold 1, 2, 5, 0, 0. Amounts longer than eight digits
        ' lose their leading digits.
        Dim strSekGaku As String = Right(Space(8) & Format(ReportLib.FieldValueI(Me.Fields("SEK_GAKU").Value), ""), 8)
        Me.lblSek_gaku_1.Text = Left(strSekGaku, 1)
        Me.lblSek_gaku_2.Text = Mid(strSekGaku, 2, 1)
        Me.lblSek_gaku_3.Text = Mid(strSekGaku, 3, 1)
        Me.lblSek_gaku_4.Text = Mid(strSekGaku, 4, 1)
        Me.lblSek_gaku_5.Text = Mid(strSekGaku, 5, 1)
        Me.lblSek_gaku_6.Text = Mid(strSekGaku, 6, 1)
        Me.lblSek_gaku_7.Text = Mid(strSekGaku, 7, 1)
        Me.lblSek_gaku_8.Text = Mid(strSekGaku, 8, 1)
        Me.lblSek_gaku_21.Text = Me.lblSek_gaku_1.Text
        Me.lblSek_gaku_22.Text = Me.lblSek_gaku_2.Text
        Me.lblSek_gaku_23.Text = Me.lblSek_gaku_3.Text
        Me.lblSek_gaku_24.Text = Me.lblSek_gaku_4.Text
        Me.lblSek_gaku_25.Text = Me.lblSek_gaku_5.Text
        Me.lblSek_gaku_26.Text = Me.lblSek_gaku_6.Text
        Me.lblSek_gaku_27.Text = Me.lblSek_gaku_7.Text
        Me.lblSek_gaku_28.Text = Me.lblSek_gaku_8.Text

        ' The template is copied per row, so each row's replacement starts again from the original
        ' text.
        Dim strMemo3 As String = Me.dbRep.Fld_txt5

        If Me.isReplaceBody Then
            ' The left outer join adds only destination number 1 and still returns the order row
            ' when it has no destination, with the SOUF columns null. The ID is an integer from
            ' FieldValueI and is placed directly into the query.
            Dim xmlTmp As XElement = <SQL><![CDATA[
SELECT
	[CHUMON].*
	,[SOUF_COMPANY]
	,[SOUF_DIVISION]
	,[SOUF_SIMEI]
	,[SOUF_YUBIN]
	,[SOUF_JUSYO]
	,[SOUF_TEL]
	,[SOUF_NOSHI]
	,[SOUF_NOSHITEXT]
	,[SOUF_HDELIDATE]
	,[SOUF_HDELITIME]
	,[SOUF_DELIDATE]
	,[SOUF_DELITIME]
	,[SOUF_TRANSFER]
	,[SOUF_TRANSFERURL]
	,[SOUF_TRANSFERNO]
	,[SOUF_TRANSFERKBN]
FROM [CHUMON]
	LEFT OUTER JOIN [CHUMON_Z]
		ON [CHUMON_Z].[ID] = [CHUMON].[ID]
		AND [CHUMON_Z].[SOUF_NO] = 1
WHERE [CHUMON].[ID] = ]]><%= ReportLib.FieldValueI(Me.Fields("ID").Value) %></SQL>
            Dim strTmp As String = xmlTmp.Value.Trim
            ' The order's data table is disposed right after ReplaceBody uses it.
            Using rs As System.Data.DataTable = Me._db.Read(strTmp)
                Dim rptlib As New ReportLib()
                rptlib.ReplaceBody(strMemo3, rs)
            End Using
        End If

        Me.lblMemo3.Text = strMemo3

        ' The address is taken fresh from each row and passed through SpaceToCrlf before it is
        ' shown.
        Me.lblADDRESS.Text = ReportLib.SpaceToCrlf(ReportLib.FieldValueString(Me.Fields("請求先住所").Value))
    End Sub

End Class
