' Runs a one-time upgrade pass on the first activation of the window, then closes the window. The
' pass opens the database named by a stored connection string, or a local data file when that
' string is blank. It then runs a fixed sequence of steps and finally disconnects. The steps
' rewrite a report-format folder setting that points outside the home path, write a built-in
' Shift_JIS layout file, add indexes and columns, and copy REPORT and PRINTED rows under new
' report numbers. Every SQL step goes through the shared _db field, so DBConnect must precede
' UpdateProcess and DBDisconnect must follow it. The setting and file steps let exceptions reach
' the Activated handler; each SQL statement swallows its own failure.
Imports System.Text
Imports System.Windows.Threading
Imports System.Xml.Linq
Imports System.IO


''' <summary>
''' All work in this part of the class is started from the Activated handler. That handler does its
''' work once and then closes the window. An exception that escapes the update steps reaches the
''' user only through the message box shown there. A failed SQL statement is caught inside its own
''' step and reported nowhere.
''' </summary>
Class MainWindow

    ''' <summary>
    ''' Shared connection used by every SQL step. It stays Nothing until DBConnect assigns it. The
    ''' update methods call _db.Execute without checking for Nothing, so they may only run between
    ''' DBConnect and DBDisconnect. The Activated handler guarantees that order by calling DBConnect
    ''' inside the same Try, before UpdateProcess. DBDisconnect checks for Nothing because DBConnect
    ''' can throw before it assigns the field.
    ''' </summary>
    Private _db As Database = Nothing

    ''' <summary>
    ''' Activated can be raised more than once for the same window, for example when focus returns
    ''' after the error message box owned by this window closes. It can also be raised while pending
    ''' messages are pumped during the run. The handler therefore does its real work only on the
    ''' first call and ignores every later one, so the upgrade never runs twice in one window
    ''' lifetime.
    ''' </summary>
    Private Sub MainWindow_Activated(sender As System.Object, e As System.EventArgs) Handles Me.Activated
        ' In an instance method, a VB Static local keeps its value between calls on the same
        ' window instance. Its initializer runs only once. That makes this flag a per-window "has
        ' run" marker without needing a class field. The first call sees True; every later call
        ' sees False.
        Static firstActivation As Boolean = True

        If firstActivation Then
            ' The flag is cleared before any slow work or message pumping begins. If Activated is
            ' raised again during DoEvents, during the update steps, or when the message box
            ' returns focus, that nested call finds False and returns at once instead of starting
            ' a second, overlapping upgrade.
            firstActivation = False

            ' The current cursor is saved so the Finally block can restore exactly what was set
            ' before, not just the default arrow, whether the steps succeed or throw.
            Dim oldCursor = Me.Cursor
            Me.Cursor = Cursors.Wait
            ' Called after the wait cursor is set and before the blocking steps start. Those steps
            ' all run synchronously on the UI thread, so this is the one point where pending
            ' window messages can be processed before the work begins.
            CommonClass.DoEvents()

            ' One Try covers both the connection and all update steps. A failure in DBConnect
            ' therefore skips UpdateProcess entirely. A failure inside UpdateProcess stops the
            ' remaining steps at the point of the throw. Either way the Finally block still
            ' disconnects and restores the cursor.
            Try
                ' Throws when the stored connection string is invalid or the database cannot be
                ' opened. In that case no update step runs, and the message box shows the
                ' connection error text.
                DBConnect()
                ' Only exceptions that the steps do not catch themselves arrive here. Those come
                ' from the setting update and from writing the format file. Every SQL statement in
                ' the later steps is wrapped in its own Try and never propagates.
                UpdateProcess()

            Catch ex As Exception
                ' The box is owned by this window and uses the window title as its caption. Only
                ' ex.Message is shown, without an inner exception or stack trace. Because the flag
                ' is already False, the Activated call that follows closing the box does nothing.
                MessageBox.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
            Finally
                ' Runs on success and on failure. DBDisconnect tolerates _db still being Nothing,
                ' which happens when DBConnect threw before it created the Database object.
                DBDisconnect()
                ' Restored after disconnecting, so the wait cursor stays visible for the whole
                ' span of database work, including the disconnect.
                Me.Cursor = oldCursor
            End Try

            ' The window closes unconditionally after the Try block, whether the upgrade succeeded
            ' or an error was shown. It sits inside the first-activation If, so later activations
            ' never reach it. The message box is modal, so Close runs only after the user
            ' dismisses it.
            Me.Close()
        End If

    End Sub

#Region "更新処理"

    ''' <summary>
    ''' Runs the upgrade steps strictly in sequence. The first two steps, the setting and the layout
    ''' file, have no Try of their own; an exception there stops the whole sequence and skips all
    ''' database changes. The three SQL steps catch per statement, so once execution reaches them,
    ''' every remaining statement is attempted even when earlier ones fail.
    ''' </summary>
    Private Sub UpdateProcess()

        ' Registry-style setting fix. It runs before anything touches the database, so a bad
        ' setting store aborts the pass before any schema change is made.
        UpdateTsuhanConf()

        ' Writes the built-in layout file. It uses clsConst's folder name and does not use _db.
        UpdateReportFormat()

        ' Schema changes: indexes on the order tables and new columns on WK_NOUHIN and SHOP.
        UpdateTsuhanSdf()

        ' Inserts new REPORT rows, numbered 104 and 56, cloned from existing rows 96 and 0.
        UpdateReport()

        ' Must run after UpdateReport. By the time these PRINTED rows name report 56, UpdateReport
        ' has already attempted to create the REPORT row with that number.
        UpdatePrinted()
    End Sub

    ''' <summary>
    ''' Keeps the stored report-format folder inside the current home path. A value that does not
    ''' begin with CommonClass.HomePath is replaced with HomePath plus "\Format". A value that
    ''' already begins with it is left untouched, even if it names a different subfolder.
    ''' </summary>
    Private Sub UpdateTsuhanConf()
        Dim st As Setting = New Setting
        ' Read once so that the prefix test and the replacement value use the same string.
        Dim homePath As String = CommonClass.HomePath
        ' Reads the stored folder for the RegReportFormat key. The value is used as is; it is not
        ' normalised or trimmed before the prefix test.
        Dim rfPath As String = st.GetValue(Setting.REGKEY.RegReportFormat)
        ' A plain string prefix test, not a folder-boundary test, and it compares case and culture
        ' sensitively. With HomePath "C:\App": "C:\App\Format" is kept; "D:\Old\Format" is
        ' rewritten to "C:\App\Format"; "c:\app\Format" is rewritten because the case differs; and
        ' "C:\AppData\x" is kept because it shares the prefix.
        If Not rfPath.StartsWith(homePath) Then
            ' The replacement is built by simple concatenation. A HomePath ending in a backslash
            ' would therefore produce a doubled separator in the stored value.
            st.SetValue(Setting.REGKEY.RegReportFormat, homePath + "\Format")
        End If
    End Sub

    ''' <summary>
    ''' Writes one fixed layout definition to form_00.itrf in clsConst's format folder, encoded as
    ''' Shift_JIS with CRLF line ends. Nothing is read back or merged: the file content always
    ''' equals the embedded text below. Any layout change is made by editing that text and rerunning
    ''' the pass.
    ''' </summary>
    Private Sub UpdateReportFormat()

        ' Used only for ReportFormatInitialDirName, which gives the folder that receives the file.
        Dim clsConst As RptFmtConstat = New RptFmtConstat
        ' Code page 932 is the Windows Japanese Shift_JIS encoding. The Japanese titles and font
        ' names in the layout are stored as Shift_JIS multibyte bytes rather than UTF-8, so
        ' whatever reads form_00.itrf must decode it with the same code page to get the text back.
        Dim sjisEncoding As Encoding = Encoding.GetEncoding(932)
        ' The layout is kept in a CDATA block because its tag syntax, such as "<field=Label9>" and
        ' "<section=...>", is not well-formed XML and would not compile as an XML literal. It
        ' holds one name line and three sections. Each field entry gives a title, a visible flag,
        ' a font name, a font size, width, height, left and top. The top values of the three
        ' sections fall in successive, non-overlapping ranges. Within each section, five numbered
        ' item rows repeat at equal top steps of roughly 6.
        Dim xformat As XElement = <FORMAT><![CDATA[
<name=納品書>

<section=【1段目】>
	<field=Label9>
		<title>納品書タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>12</fontsize>
		<width>42.6</width>
		<height>6.3</height>
		<left>13.8</left>
		<top>.3</top>
	</field>
	<field=Label11>
		<title>出荷日タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>22.2</width>
		<height>3.7</height>
		<left>87.3</left>
		<top>.8</top>
	</field>
	<field=Label12>
		<title>顧客番号タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>26.7</width>
		<height>3.7</height>
		<left>110.8</left>
		<top>.8</top>
	</field>
	<field=Label13>
		<title>区分タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>13.2</width>
		<height>3.7</height>
		<left>139.2</left>
		<top>.8</top>
	</field>
	<field=Label14>
		<title>担当者タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>13.8</width>
		<height>3.7</height>
		<left>154</left>
		<top>.8</top>
	</field>
	<field=Label15>
		<title>伝票番号タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>17.7</width>
		<height>3.7</height>
		<left>169.6</left>
		<top>.8</top>
	</field>
	<field=fldSYUKKA_DATE>
		<title>出荷日</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>20.1</width>
		<height>6.1</height>
		<left>88.4</left>
		<top>4.8</top>
	</field>
	<field=fldCUSTOMERNO>
		<title>顧客番号</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>26.2</width>
		<height>6.1</height>
		<left>111.1</left>
		<top>4.8</top>
	</field>
	<field=fldID>
		<title>ID</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>16.9</width>
		<height>6.1</height>
		<left>170.4</left>
		<top>4.8</top>
	</field>
	<field=lblPageNo>
		<title>ページ番号</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>10</fontsize>
		<width>16.9</width>
		<height>5.8</height>
		<left>170.4</left>
		<top>10.3</top>
	</field>
	<field=lblYubinTitle2>
		<title>郵便番号マーク</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>4</width>
		<height>4</height>
		<left>14.2</left>
		<top>7.4</top>
	</field>
	<field=fldYUBIN>
		<title>郵便番号</title>
		<visible>1</visible>
		<fontname>ＭＳ 明朝</fontname>
		<fontsize>9</fontsize>
		<width>15.1</width>
		<height>4</height>
		<left>18.3</left>
		<top>7.4</top>
	</field>
	<field=lblADDRESS1>
		<title>住所</title>
		<visible>1</visible>
		<fontname>ＭＳ 明朝</fontname>
		<fontsize>9</fontsize>
		<width>80.4</width>
		<height>9.5</height>
		<left>14.3</left>
		<top>11.4</top>
	</field>
	<field=lblCompany>
		<title>会社名</title>
		<visible>1</visible>
		<fontname>ＭＳ 明朝</fontname>
		<fontsize>9</fontsize>
		<width>80.4</width>
		<height>4.2</height>
		<left>14.3</left>
		<top>20.9</top>
	</field>
	<field=lblCompany2>
		<title>所属</title>
		<visible>1</visible>
		<fontname>ＭＳ 明朝</fontname>
		<fontsize>9</fontsize>
		<width>80.4</width>
		<height>5</height>
		<left>14.3</left>
		<top>25</top>
	</field>
	<field=lblName1>
		<title>氏名</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>10</fontsize>
		<width>80.4</width>
		<height>5</height>
		<left>14.3</left>
		<top>28.3</top>
	</field>
	<field=lblTEL_TITLE1>
		<title>電話番号タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>19.3</width>
		<height>4.8</height>
		<left>14.2</left>
		<top>33.3</top>
	</field>
	<field=fldTEL>
		<title>電話番号</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>60.1</width>
		<height>4.8</height>
		<left>34.1</left>
		<top>33.3</top>
	</field>
	<field=fldSHOP_NAME>
		<title>ショップ名</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>11</fontsize>
		<width>82.3</width>
		<height>6.1</height>
		<left>97.4</left>
		<top>15.9</top>
	</field>
	<field=lblYUBIN_TITLE>
		<title>郵便番号マーク(ショップ)</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>4</width>
		<height>4</height>
		<left>97.4</left>
		<top>22</top>
	</field>
	<field=fldJYUBIN>
		<title>郵便番号(ショップ)</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>15.1</width>
		<height>4</height>
		<left>101.3</left>
		<top>22</top>
	</field>
	<field=lblJJUSYO1>
		<title>住所(ショップ)</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>63</width>
		<height>6.9</height>
		<left>116.4</left>
		<top>22</top>
	</field>
	<field=lblJTEL_TITLE>
		<title>電話番号タイトル(ショップ)</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>8.2</width>
		<height>4</height>
		<left>116.4</left>
		<top>28.8</top>
	</field>
	<field=fldJTEL>
		<title>電話番号(ショップ)</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>54.5</width>
		<height>4</height>
		<left>124.1</left>
		<top>28.8</top>
	</field>
	<field=lblJyuYmdTitle>
		<title>注文日タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>12</width>
		<height>6.08</height>
		<left>6</left>
		<top>39</top>
	</field>
	<field=fldJYU_DATE>
		<title>注文日</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>20.11</width>
		<height>6.08</height>
		<left>18</left>
		<top>39</top>
	</field>
	<field=lblOrderNoTitle>
		<title>注文番号タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>16</width>
		<height>6.08</height>
		<left>41</left>
		<top>39</top>
	</field>
	<field=fldORDERNO>
		<title>注文番号</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>104</width>
		<height>6.08</height>
		<left>55.8</left>
		<top>39</top>
	</field>
	<field=lblShiharai>
		<title>支払方法タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>23.3</width>
		<height>6.1</height>
		<left>164.8</left>
		<top>34.7</top>
	</field>
	<field=fldSIHARAI>
		<title>支払方法</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>23.3</width>
		<height>6.1</height>
		<left>164.8</left>
		<top>39.2</top>
	</field>
	<field=Label3>
		<title>商品ID・商品名タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>73</width>
		<height>4</height>
		<left>5.6</left>
		<top>45.2</top>
	</field>
	<field=Label4>
		<title>数量タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>16.4</width>
		<height>4</height>
		<left>82.3</left>
		<top>45.2</top>
	</field>
	<field=Label5>
		<title>単位タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>9</width>
		<height>4</height>
		<left>101.9</left>
		<top>45.2</top>
	</field>
	<field=Label6>
		<title>単価タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>23</width>
		<height>4</height>
		<left>111.9</left>
		<top>45.2</top>
	</field>
	<field=Label7>
		<title>金額タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>25.7</width>
		<height>4</height>
		<left>137</left>
		<top>45.2</top>
	</field>
	<field=Label8>
		<title>消費税タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>24.1</width>
		<height>4</height>
		<left>164.3</left>
		<top>45.2</top>
	</field>
	<field=Label65>
		<title>適用タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>7.4</width>
		<height>5.3</height>
		<left>4.5</left>
		<top>79.9</top>
	</field>
	<field=Label18>
		<title>合計タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>7.9</width>
		<height>7.1</height>
		<left>80.2</left>
		<top>79.1</top>
	</field>
	<field=Label19>
		<title>税抜き金額タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>5</width>
		<height>7.1</height>
		<left>88.1</left>
		<top>79.1</top>
	</field>
	<field=Label20>
		<title>税額タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>5</width>
		<height>7.1</height>
		<left>123.8</left>
		<top>79.1</top>
	</field>
	<field=Label21>
		<title>総額タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>5</width>
		<height>7.1</height>
		<left>154.2</left>
		<top>79.1</top>
	</field>
	<field=lblITEM1>
		<title>商品ID・商品名1</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>74.4</width>
		<height>6.1</height>
		<left>6.3</left>
		<top>48.7</top>
	</field>
	<field=fldITEM_SURYO1>
		<title>数量1</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>18</width>
		<height>6.1</height>
		<left>81</left>
		<top>48.7</top>
	</field>
	<field=lblTANI1>
		<title>単位1</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>10.1</width>
		<height>6.1</height>
		<left>101.5</left>
		<top>48.7</top>
	</field>
	<field=lblTANKA1>
		<title>単価1</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>22.5</width>
		<height>6.1</height>
		<left>113</left>
		<top>48.7</top>
	</field>
	<field=fldITEM_GAKU1>
		<title>金額1</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>11</fontsize>
		<width>25.9</width>
		<height>6.1</height>
		<left>137</left>
		<top>48.7</top>
	</field>
	<field=lblTAX_DIV1>
		<title>消費税1</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>22.8</width>
		<height>6.1</height>
		<left>164.8</left>
		<top>48.7</top>
	</field>
	<field=lblITEM2>
		<title>商品ID・商品名2</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>74.4</width>
		<height>6.1</height>
		<left>6.3</left>
		<top>54.8</top>
	</field>
	<field=fldITEM_SURYO2>
		<title>数量2</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>18</width>
		<height>6.1</height>
		<left>81</left>
		<top>54.8</top>
	</field>
	<field=lblTANI2>
		<title>単位2</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>10.1</width>
		<height>6.1</height>
		<left>101.5</left>
		<top>54.8</top>
	</field>
	<field=lblTANKA2>
		<title>単価2</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>22.5</width>
		<height>6.1</height>
		<left>113</left>
		<top>54.8</top>
	</field>
	<field=fldITEM_GAKU2>
		<title>金額2</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>11</fontsize>
		<width>25.9</width>
		<height>6.1</height>
		<left>137</left>
		<top>54.8</top>
	</field>
	<field=lblTAX_DIV2>
		<title>消費税2</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>22.8</width>
		<height>6.1</height>
		<left>164.8</left>
		<top>54.8</top>
	</field>
	<field=lblITEM3>
		<title>商品ID・商品名3</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>74.4</width>
		<height>6.1</height>
		<left>6.3</left>
		<top>60.8</top>
	</field>
	<field=fldITEM_SURYO3>
		<title>数量3</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>18</width>
		<height>6.1</height>
		<left>81</left>
		<top>60.8</top>
	</field>
	<field=lblTANI3>
		<title>単位3</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>10.1</width>
		<height>6.1</height>
		<left>101.5</left>
		<top>60.8</top>
	</field>
	<field=lblTANKA3>
		<title>単価3</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>22.5</width>
		<height>6.1</height>
		<left>113</left>
		<top>60.8</top>
	</field>
	<field=fldITEM_GAKU3>
		<title>金額3</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>11</fontsize>
		<width>25.9</width>
		<height>6.1</height>
		<left>137</left>
		<top>60.8</top>
	</field>
	<field=lblTAX_DIV3>
		<title>消費税3</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>22.8</width>
		<height>6.1</height>
		<left>164.8</left>
		<top>60.8</top>
	</field>
	<field=lblITEM4>
		<title>商品ID・商品名4</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>74.4</width>
		<height>6.1</height>
		<left>6.3</left>
		<top>66.9</top>
	</field>
	<field=fldITEM_SURYO4>
		<title>数量4</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>18</width>
		<height>6.1</height>
		<left>81</left>
		<top>66.9</top>
	</field>
	<field=lblTANI4>
		<title>単位4</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>10.1</width>
		<height>6.1</height>
		<left>101.5</left>
		<top>66.9</top>
	</field>
	<field=lblTANKA4>
		<title>単価4</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>22.5</width>
		<height>6.1</height>
		<left>113</left>
		<top>66.9</top>
	</field>
	<field=fldITEM_GAKU4>
		<title>金額4</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>11</fontsize>
		<width>25.9</width>
		<height>6.1</height>
		<left>137</left>
		<top>66.9</top>
	</field>
	<field=lblTAX_DIV4>
		<title>消費税4</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>22.8</width>
		<height>6.1</height>
		<left>164.8</left>
		<top>66.9</top>
	</field>
	<field=lblITEM5>
		<title>商品ID・商品名5</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>74.4</width>
		<height>6.1</height>
		<left>6.3</left>
		<top>73</top>
	</field>
	<field=fldITEM_SURYO5>
		<title>数量5</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>18</width>
		<height>6.1</height>
		<left>81</left>
		<top>73</top>
	</field>
	<field=lblTANI5>
		<title>単位5</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>10.1</width>
		<height>6.1</height>
		<left>101.5</left>
		<top>73</top>
	</field>
	<field=lblTANKA5>
		<title>単価5</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>22.5</width>
		<height>6.1</height>
		<left>113</left>
		<top>73</top>
	</field>
	<field=fldITEM_GAKU5>
		<title>金額5</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>11</fontsize>
		<width>25.9</width>
		<height>6.1</height>
		<left>137</left>
		<top>73</top>
	</field>
	<field=lblTAX_DIV5>
		<title>消費税5</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>22.8</width>
		<height>6.1</height>
		<left>164.8</left>
		<top>73</top>
	</field>
	<field=lblOrder2>
		<title>注文主名(贈答用)</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>68.3</width>
		<height>5.8</height>
		<left>11.6</left>
		<top>80.2</top>
	</field>
	<field=lblSOURYO_TITLE>
		<title>送料タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>9.3</width>
		<height>6.1</height>
		<left>11.4</left>
		<top>78</top>
	</field>
	<field=fldSOURYO>
		<title>送料</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>13.2</width>
		<height>6.1</height>
		<left>11.1</left>
		<top>81.2</top>
	</field>
	<field=lblZEUNIKI_TITLE1>
		<title>送料税抜き・込みタイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>14.8</width>
		<height>6.1</height>
		<left>23.8</left>
		<top>81.2</top>
	</field>
	<field=Label102>
		<title>決済手数料タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>12.7</width>
		<height>6.1</height>
		<left>35.4</left>
		<top>78</top>
	</field>
	<field=fldHANDLING>
		<title>決済手数料</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>13.2</width>
		<height>6.1</height>
		<left>34.9</left>
		<top>81.2</top>
	</field>
	<field=lblHtax_div1>
		<title>決済手数料税込み・抜きタイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>15.3</width>
		<height>6.1</height>
		<left>48.1</left>
		<top>81.2</top>
	</field>
	<field=lblGOK_GAKU1>
		<title>商品合計額</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>11</fontsize>
		<width>28</width>
		<height>6.1</height>
		<left>93.4</left>
		<top>80.1</top>
	</field>
	<field=fldTAX>
		<title>消費税額</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>11</fontsize>
		<width>23</width>
		<height>6.1</height>
		<left>129.4</left>
		<top>80.1</top>
	</field>
	<field=fldSEK_GAKU>
		<title>請求額</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>11</fontsize>
		<width>27</width>
		<height>6.1</height>
		<left>160.3</left>
		<top>80.1</top>
	</field>
	<field=lblReducedWord1>
		<title>軽減税率文言</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>182.8</width>
		<height>3.17</height>
		<left>4.5</left>
		<top>86.77</top>
	</field>
</section>
<section=【2段目】>
	<field=Label83>
		<title>請求書タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>12</fontsize>
		<width>42.6</width>
		<height>6.3</height>
		<left>13.8</left>
		<top>98.2</top>
	</field>
	<field=Label73>
		<title>出荷日タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>22.2</width>
		<height>3.7</height>
		<left>87.3</left>
		<top>98.8</top>
	</field>
	<field=Label74>
		<title>顧客番号タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>26.7</width>
		<height>3.7</height>
		<left>110.8</left>
		<top>98.8</top>
	</field>
	<field=Label75>
		<title>区分タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>13.2</width>
		<height>3.7</height>
		<left>139.2</left>
		<top>98.8</top>
	</field>
	<field=Label76>
		<title>担当者タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>13.8</width>
		<height>3.7</height>
		<left>154</left>
		<top>98.8</top>
	</field>
	<field=Label77>
		<title>伝票番号タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>17.7</width>
		<height>3.7</height>
		<left>169.6</left>
		<top>98.8</top>
	</field>
	<field=lblSYUKKA_DATE2>
		<title>出荷日</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>20.1</width>
		<height>6.1</height>
		<left>88.4</left>
		<top>102.8</top>
	</field>
	<field=lblCUSTOMERNO2>
		<title>顧客番号</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>26.5</width>
		<height>6.1</height>
		<left>111.1</left>
		<top>102.8</top>
	</field>
	<field=lblID2>
		<title>ID</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>16.9</width>
		<height>6.1</height>
		<left>170.4</left>
		<top>102.8</top>
	</field>
	<field=lblPageNo2>
		<title>ページ番号</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>10</fontsize>
		<width>16.9</width>
		<height>5.8</height>
		<left>170.4</left>
		<top>108.2</top>
	</field>
	<field=lblCompany_2>
		<title>会社名</title>
		<visible>1</visible>
		<fontname>ＭＳ 明朝</fontname>
		<fontsize>10</fontsize>
		<width>80.4</width>
		<height>4.2</height>
		<left>4.8</left>
		<top>105.8</top>
	</field>
	<field=lblCompany2_2>
		<title>所属</title>
		<visible>1</visible>
		<fontname>ＭＳ 明朝</fontname>
		<fontsize>10</fontsize>
		<width>80.4</width>
		<height>5</height>
		<left>4.8</left>
		<top>111.5</top>
	</field>
	<field=LblName2>
		<title>氏名</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>10</fontsize>
		<width>80.4</width>
		<height>5</height>
		<left>4.8</left>
		<top>106.9</top>
	</field>
	<field=lblYubin_seikyu>
		<title>郵便番号マーク</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>4</width>
		<height>4</height>
		<left>5</left>
		<top>115.6</top>
	</field>
	<field=Field2>
		<title>郵便番号</title>
		<visible>1</visible>
		<fontname>ＭＳ 明朝</fontname>
		<fontsize>9</fontsize>
		<width>15.1</width>
		<height>4</height>
		<left>9</left>
		<top>115.6</top>
	</field>
	<field=lblADDRESS2>
		<title>住所</title>
		<visible>1</visible>
		<fontname>ＭＳ 明朝</fontname>
		<fontsize>9</fontsize>
		<width>80.2</width>
		<height>10.6</height>
		<left>5</left>
		<top>119.3</top>
	</field>
	<field=lblTEL_TITLE2>
		<title>電話番号タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>19.3</width>
		<height>4.8</height>
		<left>4.5</left>
		<top>129.9</top>
	</field>
	<field=lblTEL2>
		<title>電話番号</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>60.3</width>
		<height>4.8</height>
		<left>24.3</left>
		<top>129.9</top>
	</field>
	<field=lblSHOP_NAME2>
		<title>ショップ名</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>11</fontsize>
		<width>82.3</width>
		<height>6.1</height>
		<left>97.4</left>
		<top>113.2</top>
	</field>
	<field=lblYUBIN_TITLE2>
		<title>郵便番号マーク(ショップ)</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>4</width>
		<height>4</height>
		<left>97.4</left>
		<top>119.3</top>
	</field>
	<field=lblJYUBIN2>
		<title>郵便番号(ショップ)</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>15.1</width>
		<height>4</height>
		<left>101.3</left>
		<top>119.3</top>
	</field>
	<field=lblJJUSYO2>
		<title>住所(ショップ)</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>63</width>
		<height>6.9</height>
		<left>116.4</left>
		<top>119.3</top>
	</field>
	<field=lblJTEL_TITLE2>
		<title>電話番号タイトル(ショップ)</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>8.2</width>
		<height>4</height>
		<left>116.4</left>
		<top>126.2</top>
	</field>
	<field=lblJTEL2>
		<title>電話番号(ショップ)</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>54.5</width>
		<height>4</height>
		<left>124.1</left>
		<top>126.2</top>
	</field>
	<field=lblKoza>
		<title>口座情報(ショップ)</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>69.8</width>
		<height>11.1</height>
		<left>97.4</left>
		<top>131.2</top>
	</field>
	<field=lblJyuYmdTitle2>
		<title>注文日タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>12</width>
		<height>6.08</height>
		<left>6</left>
		<top>137.4</top>
	</field>
	<field=fldJYU_DATE2>
		<title>注文日</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>20.11</width>
		<height>6.08</height>
		<left>18</left>
		<top>137.4</top>
	</field>
	<field=lblOrderNoTitle2>
		<title>注文番号タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>16</width>
		<height>6.08</height>
		<left>41</left>
		<top>137.4</top>
	</field>
	<field=fldORDERNO2>
		<title>注文番号</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>104</width>
		<height>6.08</height>
		<left>55.8</left>
		<top>137.4</top>
	</field>
	<field=lblShiharaicap2>
		<title>支払方法タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>23.3</width>
		<height>6.1</height>
		<left>164.8</left>
		<top>132.8</top>
	</field>
	<field=lblShiharai2>
		<title>支払方法</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>23.3</width>
		<height>6.1</height>
		<left>164.8</left>
		<top>137</top>
	</field>
	<field=Label66>
		<title>商品ID・商品名タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>73</width>
		<height>4</height>
		<left>5.6</left>
		<top>143.2</top>
	</field>
	<field=Label67>
		<title>数量タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>16.4</width>
		<height>4</height>
		<left>82.3</left>
		<top>143.2</top>
	</field>
	<field=Label68>
		<title>単位タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>9</width>
		<height>4</height>
		<left>101.9</left>
		<top>143.2</top>
	</field>
	<field=Label69>
		<title>単価タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>23</width>
		<height>4</height>
		<left>111.9</left>
		<top>143.2</top>
	</field>
	<field=Label70>
		<title>金額タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>25.7</width>
		<height>4</height>
		<left>137</left>
		<top>143.2</top>
	</field>
	<field=Label71>
		<title>消費税タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>24.1</width>
		<height>4</height>
		<left>164.3</left>
		<top>143.2</top>
	</field>
	<field=Label82>
		<title>適用タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>7.4</width>
		<height>5.3</height>
		<left>4.5</left>
		<top>177.9</top>
	</field>
	<field=Label78>
		<title>合計タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>7.9</width>
		<height>7.1</height>
		<left>80.2</left>
		<top>177.1</top>
	</field>
	<field=Label79>
		<title>税抜き金額タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>5</width>
		<height>7.1</height>
		<left>88.1</left>
		<top>177.1</top>
	</field>
	<field=Label80>
		<title>税額タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>5</width>
		<height>7.1</height>
		<left>123.8</left>
		<top>177.1</top>
	</field>
	<field=Label81>
		<title>総額タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>5</width>
		<height>7.1</height>
		<left>154.2</left>
		<top>177.1</top>
	</field>
	<field=lblITEM21>
		<title>商品ID・商品名1</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>74.4</width>
		<height>6.1</height>
		<left>6.3</left>
		<top>146.7</top>
	</field>
	<field=lblITEM_SURYO21>
		<title>数量1</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>18</width>
		<height>6.1</height>
		<left>81</left>
		<top>146.7</top>
	</field>
	<field=lblTANI21>
		<title>単位1</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>10.1</width>
		<height>6.1</height>
		<left>101.5</left>
		<top>146.7</top>
	</field>
	<field=lblTANKA21>
		<title>単価1</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>22.5</width>
		<height>6.1</height>
		<left>113</left>
		<top>146.7</top>
	</field>
	<field=lblITEM_GAKU21>
		<title>金額1</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>11</fontsize>
		<width>25.9</width>
		<height>6.1</height>
		<left>137</left>
		<top>146.7</top>
	</field>
	<field=lblTAX_DIV21>
		<title>消費税1</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>22.8</width>
		<height>6.1</height>
		<left>164.8</left>
		<top>146.6</top>
	</field>
	<field=lblITEM22>
		<title>商品ID・商品名2</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>74.4</width>
		<height>6.1</height>
		<left>6.3</left>
		<top>152.8</top>
	</field>
	<field=lblITEM_SURYO22>
		<title>数量2</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>18</width>
		<height>6.1</height>
		<left>81</left>
		<top>152.8</top>
	</field>
	<field=lblTANI22>
		<title>単位2</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>10.1</width>
		<height>6.1</height>
		<left>101.5</left>
		<top>152.8</top>
	</field>
	<field=lblTANKA22>
		<title>単価2</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>22.5</width>
		<height>6.1</height>
		<left>113</left>
		<top>152.8</top>
	</field>
	<field=lblITEM_GAKU22>
		<title>金額2</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>11</fontsize>
		<width>25.9</width>
		<height>6.1</height>
		<left>137</left>
		<top>152.8</top>
	</field>
	<field=lblTAX_DIV22>
		<title>消費税2</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>22.8</width>
		<height>6.1</height>
		<left>164.8</left>
		<top>152.6</top>
	</field>
	<field=lblITEM23>
		<title>商品ID・商品名3</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>74.4</width>
		<height>6.1</height>
		<left>6.3</left>
		<top>158.9</top>
	</field>
	<field=lblITEM_SURYO23>
		<title>数量3</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>18</width>
		<height>6.1</height>
		<left>81</left>
		<top>158.9</top>
	</field>
	<field=lblTANI23>
		<title>単位3</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>10.1</width>
		<height>6.1</height>
		<left>101.5</left>
		<top>158.9</top>
	</field>
	<field=lblTANKA23>
		<title>単価3</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>22.5</width>
		<height>6.1</height>
		<left>113</left>
		<top>158.9</top>
	</field>
	<field=lblITEM_GAKU23>
		<title>金額3</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>11</fontsize>
		<width>25.9</width>
		<height>6.1</height>
		<left>137</left>
		<top>158.9</top>
	</field>
	<field=lblTAX_DIV23>
		<title>消費税3</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>22.8</width>
		<height>6.1</height>
		<left>164.8</left>
		<top>158.7</top>
	</field>
	<field=lblITEM24>
		<title>商品ID・商品名4</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>74.4</width>
		<height>6.1</height>
		<left>6.3</left>
		<top>164.9</top>
	</field>
	<field=lblITEM_SURYO24>
		<title>数量4</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>18</width>
		<height>6.1</height>
		<left>81</left>
		<top>164.9</top>
	</field>
	<field=lblTANI24>
		<title>単位4</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>10.1</width>
		<height>6.1</height>
		<left>101.5</left>
		<top>164.9</top>
	</field>
	<field=lblTANKA24>
		<title>単価4</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>22.5</width>
		<height>6.1</height>
		<left>113</left>
		<top>164.9</top>
	</field>
	<field=lblITEM_GAKU24>
		<title>金額4</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>11</fontsize>
		<width>25.9</width>
		<height>6.1</height>
		<left>137</left>
		<top>164.9</top>
	</field>
	<field=lblTAX_DIV24>
		<title>消費税4</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>22.8</width>
		<height>6.1</height>
		<left>164.8</left>
		<top>164.8</top>
	</field>
	<field=lblITEM25>
		<title>商品ID・商品名5</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>74.4</width>
		<height>6.1</height>
		<left>6.3</left>
		<top>171</top>
	</field>
	<field=lblITEM_SURYO25>
		<title>数量5</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>18</width>
		<height>6.1</height>
		<left>81</left>
		<top>171</top>
	</field>
	<field=lblTANI25>
		<title>単位5</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>10.1</width>
		<height>6.1</height>
		<left>101.5</left>
		<top>171</top>
	</field>
	<field=lblTANKA25>
		<title>単価5</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>22.5</width>
		<height>6.1</height>
		<left>113</left>
		<top>171</top>
	</field>
	<field=lblITEM_GAKU25>
		<title>金額5</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>11</fontsize>
		<width>25.9</width>
		<height>6.1</height>
		<left>137</left>
		<top>171</top>
	</field>
	<field=lblTAX_DIV25>
		<title>消費税5</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>22.8</width>
		<height>6.1</height>
		<left>164.8</left>
		<top>170.9</top>
	</field>
	<field=lblSOURYO_TITLE2>
		<title>送料タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>7.7</width>
		<height>6.1</height>
		<left>11.4</left>
		<top>175.9</top>
	</field>
	<field=lblSOURYO2>
		<title>送料</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>13.2</width>
		<height>6.1</height>
		<left>11.4</left>
		<top>179.6</top>
	</field>
	<field=lblZEINUKI_TITLE2>
		<title>送料税抜き・込みタイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>14.8</width>
		<height>6.1</height>
		<left>23.8</left>
		<top>179.6</top>
	</field>
	<field=Label104>
		<title>決済手数料タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>11.1</width>
		<height>6.1</height>
		<left>35.4</left>
		<top>175.9</top>
	</field>
	<field=lblHandling2>
		<title>決済手数料</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>13.2</width>
		<height>6.1</height>
		<left>34.9</left>
		<top>179.6</top>
	</field>
	<field=lblHtax_div2>
		<title>決済手数料税込み・抜きタイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>12.4</width>
		<height>6.1</height>
		<left>48.1</left>
		<top>179.6</top>
	</field>
	<field=lblGOK_GAKU2>
		<title>商品合計額</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>11</fontsize>
		<width>28</width>
		<height>6.1</height>
		<left>93.4</left>
		<top>178.1</top>
	</field>
	<field=lblTAX2>
		<title>消費税額</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>11</fontsize>
		<width>23</width>
		<height>6.1</height>
		<left>129.4</left>
		<top>178.1</top>
	</field>
	<field=lblSEK_GAKU2>
		<title>請求額</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>11</fontsize>
		<width>27</width>
		<height>6.1</height>
		<left>160.3</left>
		<top>178.1</top>
	</field>
	<field=lblReducedWord2>
		<title>軽減税率文言</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>182.8</width>
		<height>3.17</height>
		<left>4.5</left>
		<top>184.05</top>
	</field>
</section>
<section=【3段目】>
	<field=Label101>
		<title>売上伝票タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>12</fontsize>
		<width>42.6</width>
		<height>6.3</height>
		<left>13.8</left>
		<top>195</top>
	</field>
	<field=Label91>
		<title>出荷日タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>22.2</width>
		<height>3.7</height>
		<left>87.3</left>
		<top>195.8</top>
	</field>
	<field=Label92>
		<title>顧客番号タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>26.7</width>
		<height>3.7</height>
		<left>110.8</left>
		<top>195.8</top>
	</field>
	<field=Label93>
		<title>区分タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>13.2</width>
		<height>3.7</height>
		<left>139.2</left>
		<top>195.8</top>
	</field>
	<field=Label94>
		<title>担当者タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>13.8</width>
		<height>3.7</height>
		<left>154</left>
		<top>195.8</top>
	</field>
	<field=Label95>
		<title>伝票番号タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>17.7</width>
		<height>3.7</height>
		<left>169.6</left>
		<top>195.8</top>
	</field>
	<field=lblSYUKKA_DATE3>
		<title>出荷日</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>20.1</width>
		<height>6.1</height>
		<left>88.4</left>
		<top>199.5</top>
	</field>
	<field=lblCUSTOMERNO3>
		<title>顧客番号</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>26.7</width>
		<height>6.1</height>
		<left>110.8</left>
		<top>199.5</top>
	</field>
	<field=lblID3>
		<title>ID</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>16.9</width>
		<height>6.1</height>
		<left>170.4</left>
		<top>199.5</top>
	</field>
	<field=lblPageNo3>
		<title>ページ番号</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>10</fontsize>
		<width>16.9</width>
		<height>5.8</height>
		<left>170.4</left>
		<top>205.6</top>
	</field>
	<field=lblCompany_3>
		<title>会社名</title>
		<visible>1</visible>
		<fontname>ＭＳ 明朝</fontname>
		<fontsize>10</fontsize>
		<width>75.7</width>
		<height>4.2</height>
		<left>8.5</left>
		<top>201.9</top>
	</field>
	<field=lblCompany2_3>
		<title>所属</title>
		<visible>1</visible>
		<fontname>ＭＳ 明朝</fontname>
		<fontsize>10</fontsize>
		<width>75.4</width>
		<height>5</height>
		<left>8.5</left>
		<top>205.3</top>
	</field>
	<field=lblNAME3>
		<title>氏名</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>10</fontsize>
		<width>74.9</width>
		<height>6.1</height>
		<left>8.5</left>
		<top>209.8</top>
	</field>
	<field=lblYubin_uriage>
		<title>郵便番号マーク</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>4</width>
		<height>4</height>
		<left>8.7</left>
		<top>213.2</top>
	</field>
	<field=Field1>
		<title>郵便番号</title>
		<visible>1</visible>
		<fontname>ＭＳ 明朝</fontname>
		<fontsize>9</fontsize>
		<width>15.1</width>
		<height>4</height>
		<left>12.7</left>
		<top>213.2</top>
	</field>
	<field=lblADDRESS3>
		<title>住所</title>
		<visible>1</visible>
		<fontname>ＭＳ 明朝</fontname>
		<fontsize>9</fontsize>
		<width>74.9</width>
		<height>9.5</height>
		<left>8.2</left>
		<top>216.9</top>
	</field>
	<field=lblTEL_TITLE3>
		<title>電話番号タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>19.3</width>
		<height>4.8</height>
		<left>8.2</left>
		<top>225.7</top>
	</field>
	<field=lblTEL3>
		<title>電話番号</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>55.3</width>
		<height>4.8</height>
		<left>28</left>
		<top>225.7</top>
	</field>
	<field=lblE_MAIL_TITLE>
		<title>メールアドレスタイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>19.3</width>
		<height>4.8</height>
		<left>8.2</left>
		<top>230.4</top>
	</field>
	<field=fldEMAIL>
		<title>電話番号</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>55.3</width>
		<height>4.8</height>
		<left>28</left>
		<top>230.4</top>
	</field>
	<field=lblSHOP_NAME3>
		<title>ショップ名</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>11</fontsize>
		<width>82.3</width>
		<height>6.1</height>
		<left>97.6</left>
		<top>210.8</top>
	</field>
	<field=lblYUBIN_TITLE3>
		<title>郵便番号マーク(ショップ)</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>4</width>
		<height>4</height>
		<left>97.6</left>
		<top>216.9</top>
	</field>
	<field=lblJYUBIN3>
		<title>郵便番号(ショップ)</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>15.1</width>
		<height>4</height>
		<left>101.6</left>
		<top>216.9</top>
	</field>
	<field=lblJJUSYO3>
		<title>住所(ショップ)</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>63</width>
		<height>6.9</height>
		<left>116.7</left>
		<top>216.9</top>
	</field>
	<field=lblJTEL_TITLE3>
		<title>電話番号タイトル(ショップ)</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>8.2</width>
		<height>4</height>
		<left>116.7</left>
		<top>223.8</top>
	</field>
	<field=lblJTEL3>
		<title>電話番号(ショップ)</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>54.5</width>
		<height>4</height>
		<left>124.3</left>
		<top>223.8</top>
	</field>
	<field=lblJyuYmdTitle3>
		<title>注文日タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>12</width>
		<height>6.08</height>
		<left>6</left>
		<top>188</top>
	</field>
	<field=fldJYU_DATE3>
		<title>注文日</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>20.11</width>
		<height>6.08</height>
		<left>18</left>
		<top>188</top>
	</field>
	<field=lblOrderNoTitle3>
		<title>注文番号タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>16</width>
		<height>6.08</height>
		<left>41</left>
		<top>188</top>
	</field>
	<field=fldORDERNO3>
		<title>注文番号</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>104</width>
		<height>6.08</height>
		<left>55.8</left>
		<top>188</top>
	</field>
	<field=lblShiharaicap3>
		<title>支払方法タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>23.3</width>
		<height>6.1</height>
		<left>164.8</left>
		<top>226.5</top>
	</field>
	<field=lblShiharai3>
		<title>支払方法</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>23.3</width>
		<height>6.1</height>
		<left>164.8</left>
		<top>231</top>
	</field>
	<field=Label84>
		<title>商品ID・商品名タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>73</width>
		<height>4</height>
		<left>5.6</left>
		<top>237</top>
	</field>
	<field=Label85>
		<title>数量タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>16.4</width>
		<height>4</height>
		<left>82.3</left>
		<top>237</top>
	</field>
	<field=Label86>
		<title>単位タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>9</width>
		<height>4</height>
		<left>101.9</left>
		<top>237</top>
	</field>
	<field=Label87>
		<title>単価タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>23</width>
		<height>4</height>
		<left>111.9</left>
		<top>237</top>
	</field>
	<field=Label88>
		<title>金額タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>25.7</width>
		<height>4</height>
		<left>137</left>
		<top>237</top>
	</field>
	<field=Label89>
		<title>消費税タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>24.1</width>
		<height>4</height>
		<left>164.3</left>
		<top>237</top>
	</field>
	<field=Label100>
		<title>適用タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>7.4</width>
		<height>5.3</height>
		<left>4.5</left>
		<top>271.7</top>
	</field>
	<field=Label96>
		<title>合計タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>7.9</width>
		<height>7.1</height>
		<left>80.2</left>
		<top>270.9</top>
	</field>
	<field=Label97>
		<title>税抜き金額タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>4.8</width>
		<height>7.1</height>
		<left>88.1</left>
		<top>270.9</top>
	</field>
	<field=Label98>
		<title>税額タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>5</width>
		<height>7.1</height>
		<left>123.8</left>
		<top>270.9</top>
	</field>
	<field=Label99>
		<title>総額タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>5</width>
		<height>7.1</height>
		<left>154.2</left>
		<top>270.9</top>
	</field>
	<field=lblITEM31>
		<title>商品ID・商品名1</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>74.4</width>
		<height>6.1</height>
		<left>6.3</left>
		<top>240.5</top>
	</field>
	<field=lblITEM_SURYO31>
		<title>数量1</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>18</width>
		<height>6.1</height>
		<left>81</left>
		<top>240.5</top>
	</field>
	<field=lblTANI31>
		<title>単位1</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>10.1</width>
		<height>6.1</height>
		<left>101.5</left>
		<top>240.5</top>
	</field>
	<field=lblTANKA31>
		<title>単価1</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>22.5</width>
		<height>6.1</height>
		<left>113</left>
		<top>240.5</top>
	</field>
	<field=lblITEM_GAKU31>
		<title>金額1</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>11</fontsize>
		<width>25.9</width>
		<height>6.1</height>
		<left>137</left>
		<top>240.5</top>
	</field>
	<field=lblTAX_DIV31>
		<title>消費税1</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>22.8</width>
		<height>6.1</height>
		<left>164.8</left>
		<top>240.5</top>
	</field>
	<field=lblITEM32>
		<title>商品ID・商品名2</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>74.4</width>
		<height>6.1</height>
		<left>6.3</left>
		<top>246.6</top>
	</field>
	<field=lblITEM_SURYO32>
		<title>数量2</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>18</width>
		<height>6.1</height>
		<left>81</left>
		<top>246.6</top>
	</field>
	<field=lblTANI32>
		<title>単位2</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>10.1</width>
		<height>6.1</height>
		<left>101.5</left>
		<top>246.6</top>
	</field>
	<field=lblTANKA32>
		<title>単価2</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>22.5</width>
		<height>6.1</height>
		<left>113</left>
		<top>246.6</top>
	</field>
	<field=lblITEM_GAKU32>
		<title>金額2</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>11</fontsize>
		<width>25.9</width>
		<height>6.1</height>
		<left>137</left>
		<top>246.6</top>
	</field>
	<field=lblTAX_DIV32>
		<title>消費税2</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>22.8</width>
		<height>6.1</height>
		<left>164.8</left>
		<top>246.6</top>
	</field>
	<field=lblITEM33>
		<title>商品ID・商品名3</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>74.4</width>
		<height>6.1</height>
		<left>6.3</left>
		<top>252.6</top>
	</field>
	<field=lblITEM_SURYO33>
		<title>数量3</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>18</width>
		<height>6.1</height>
		<left>81</left>
		<top>252.6</top>
	</field>
	<field=lblTANI33>
		<title>単位3</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>10.1</width>
		<height>6.1</height>
		<left>101.5</left>
		<top>252.6</top>
	</field>
	<field=lblTANKA33>
		<title>単価3</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>22.5</width>
		<height>6.1</height>
		<left>113</left>
		<top>252.6</top>
	</field>
	<field=lblITEM_GAKU33>
		<title>金額3</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>11</fontsize>
		<width>25.9</width>
		<height>6.1</height>
		<left>137</left>
		<top>252.6</top>
	</field>
	<field=lblTAX_DIV33>
		<title>消費税3</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>22.8</width>
		<height>6.1</height>
		<left>164.8</left>
		<top>252.6</top>
	</field>
	<field=lblITEM34>
		<title>商品ID・商品名4</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>74.4</width>
		<height>6.1</height>
		<left>6.3</left>
		<top>258.7</top>
	</field>
	<field=lblITEM_SURYO34>
		<title>数量4</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>18</width>
		<height>6.1</height>
		<left>81</left>
		<top>258.7</top>
	</field>
	<field=lblTANI34>
		<title>単位4</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>10.1</width>
		<height>6.1</height>
		<left>101.5</left>
		<top>258.7</top>
	</field>
	<field=lblTANKA34>
		<title>単価4</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>22.5</width>
		<height>6.1</height>
		<left>113</left>
		<top>258.7</top>
	</field>
	<field=lblITEM_GAKU34>
		<title>金額4</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>11</fontsize>
		<width>25.9</width>
		<height>6.1</height>
		<left>137</left>
		<top>258.7</top>
	</field>
	<field=lblTAX_DIV34>
		<title>消費税4</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>22.8</width>
		<height>6.1</height>
		<left>164.8</left>
		<top>258.7</top>
	</field>
	<field=lblITEM35>
		<title>商品ID・商品名5</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>74.4</width>
		<height>6.1</height>
		<left>6.3</left>
		<top>264.8</top>
	</field>
	<field=lblITEM_SURYO35>
		<title>数量5</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>18</width>
		<height>6.1</height>
		<left>81</left>
		<top>264.8</top>
	</field>
	<field=lblTANI35>
		<title>単位5</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>10.1</width>
		<height>6.1</height>
		<left>101.5</left>
		<top>264.8</top>
	</field>
	<field=lblTANKA35>
		<title>単価5</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>22.5</width>
		<height>6.1</height>
		<left>113</left>
		<top>264.8</top>
	</field>
	<field=lblITEM_GAKU35>
		<title>金額5</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>11</fontsize>
		<width>25.9</width>
		<height>6.1</height>
		<left>137</left>
		<top>264.8</top>
	</field>
	<field=lblTAX_DIV35>
		<title>消費税5</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>22.8</width>
		<height>6.1</height>
		<left>164.8</left>
		<top>264.8</top>
	</field>
	<field=lblSOURYO_TITLE3>
		<title>送料タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>7.7</width>
		<height>6.1</height>
		<left>11.4</left>
		<top>269.8</top>
	</field>
	<field=lblSOURYO3>
		<title>送料</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>13.2</width>
		<height>6.1</height>
		<left>11.4</left>
		<top>273</top>
	</field>
	<field=lblZEINUKI_TITLE>
		<title>送料税抜き・込みタイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>12.4</width>
		<height>6.1</height>
		<left>23.8</left>
		<top>273</top>
	</field>
	<field=Label106>
		<title>決済手数料タイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>11.1</width>
		<height>6.1</height>
		<left>35.4</left>
		<top>269.8</top>
	</field>
	<field=lblHandling3>
		<title>決済手数料</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>9</fontsize>
		<width>13.2</width>
		<height>6.1</height>
		<left>34.9</left>
		<top>273</top>
	</field>
	<field=lblHtax_div3>
		<title>決済手数料税込み・抜きタイトル</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>12.4</width>
		<height>6.1</height>
		<left>48.1</left>
		<top>273</top>
	</field>
	<field=lblGOK_GAKU3>
		<title>商品合計額</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>11</fontsize>
		<width>28</width>
		<height>6.1</height>
		<left>93.4</left>
		<top>271.9</top>
	</field>
	<field=lblTAX3>
		<title>消費税額</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>11</fontsize>
		<width>23</width>
		<height>6.1</height>
		<left>129.4</left>
		<top>271.9</top>
	</field>
	<field=lblSEK_GAKU3>
		<title>請求額</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>11</fontsize>
		<width>27</width>
		<height>6.1</height>
		<left>160.3</left>
		<top>271.9</top>
	</field>
	<field=lblReducedWord3>
		<title>軽減税率文言</title>
		<visible>1</visible>
		<fontname>ＭＳ Ｐ明朝</fontname>
		<fontsize>8</fontsize>
		<width>182.8</width>
		<height>3.17</height>
		<left>4.5</left>
		<top>278.57</top>
	</field>
</section>
]]></FORMAT>

        ' XML literal text reaches Value with bare LF line ends, because XML reading normalises
        ' line breaks. Trim removes the blank line right after the CDATA opening and the
        ' whitespace before its close. Replace then turns each LF into CRLF. For example,
        ' "<name=納品書>" LF LF "<section=【1段目】>" becomes the same two tags separated by two CRLF
        ' pairs.
        Dim xml = xformat.Value.Trim.Replace(vbLf, vbCrLf)

        ' False means overwrite, not append. Every run replaces form_00.itrf, and any edits made
        ' to that file in this folder are lost. The folder is created first when it is missing.
        System.IO.Directory.CreateDirectory(clsConst.ReportFormatInitialDirName)
        ' The writer is created with the Shift_JIS encoding from above, so every character of the
        ' layout is converted with code page 932 as it is written.
        Using sw As New System.IO.StreamWriter(clsConst.ReportFormatInitialDirName + "\form_00.itrf", False, sjisEncoding)
            ' A single Write of the whole layout string; the file holds exactly that text and
            ' nothing else.
            sw.Write(xml)
            ' Flush pushes the writer's buffer to the file, then Close releases the handle before
            ' the Using block ends. The Dispose at End Using then finds the writer already closed.
            sw.Flush()
            sw.Close()
        End Using

    End Sub

#Region "伝票データベース更新"
    ''' <summary>
    ''' Index creation and column additions touch different tables and do not depend on each other.
    ''' Every statement in both helpers catches its own error, so neither call can stop the other or
    ''' abort UpdateProcess.
    ''' </summary>
    Private Sub UpdateTsuhanSdf()
        ' Every CREATE INDEX is attempted even if a previous one failed.
        AddIndexForSdf()
        ' Adds the new columns on WK_NOUHIN and SHOP. An error, for example from columns that are
        ' already present, is discarded inside the helper.
        AddFieldForSdf()
    End Sub

    ''' <summary>
    ''' Issues six CREATE INDEX statements: five on CHUMON columns and one on CHUMON_Z. Each
    ''' statement has its own Try with an empty Catch. An error from any one of them, such as an
    ''' index that already exists, is discarded, and the next statement still runs. Rerunning the
    ''' pass never stops here, but the method also gives no sign of which indexes were actually
    ''' created.
    ''' </summary>
    Private Sub AddIndexForSdf()
        ' One builder is reused for every statement. Each block clears it with Length = 0 before
        ' appending, so no text from the previous statement leaks into the next one.
        Dim sb As StringBuilder = New StringBuilder

        ' Each index is created in its own Try so that one failing index does not prevent the
        ' following ones from being created.
        Try
            ' Setting Length to 0 empties the builder while keeping its allocated capacity.
            sb.Length = 0
            ' Square brackets quote the Japanese column names as identifiers. Both the SqlCe and
            ' SqlServer kinds of connection that DBConnect can open accept this bracket syntax.
            sb.Append("CREATE INDEX CHUMON_IDX1 ON CHUMON ([受注日] ASC)")
            _db.Execute(sb.ToString)
        Catch ex As Exception

        End Try

        Try
            sb.Length = 0
            ' Same pattern: a separate index named CHUMON_IDX2, on a different CHUMON column,
            ' created in its own Try.
            sb.Append("CREATE INDEX CHUMON_IDX2 ON CHUMON ([出荷日] ASC)")
            _db.Execute(sb.ToString)
        Catch ex As Exception

        End Try

        Try
            sb.Length = 0
            ' Index names must be unique, so each statement uses the next number in the
            ' CHUMON_IDXn series.
            sb.Append("CREATE INDEX CHUMON_IDX3 ON CHUMON ([顧客番号] ASC)")
            _db.Execute(sb.ToString)
        Catch ex As Exception

        End Try

        Try
            sb.Length = 0
            ' Indexes the 検索用電話番号 column, with the same swallow-on-error handling as the others.
            sb.Append("CREATE INDEX CHUMON_IDX4 ON CHUMON ([検索用電話番号] ASC)")
            _db.Execute(sb.ToString)
        Catch ex As Exception

        End Try

        Try
            sb.Length = 0
            ' The fifth and last index on CHUMON; the next block moves on to the CHUMON_Z table.
            sb.Append("CREATE INDEX CHUMON_IDX5 ON CHUMON ([出荷予定日] ASC)")
            _db.Execute(sb.ToString)
        Catch ex As Exception

        End Try

        Try
            sb.Length = 0
            sb.Length = 0
            ' The only index on CHUMON_Z. It uses the CHUMON_Z_IDXn naming, which keeps it
            ' separate from the CHUMON_IDXn series.
            sb.Append("CREATE INDEX CHUMON_Z_IDX1 ON CHUMON_Z ([SOUF_DELIDATE] ASC)")
            _db.Execute(sb.ToString)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Adds two columns to WK_NOUHIN and two to SHOP, with one ALTER TABLE statement per table.
    ''' Each statement runs in its own Try with an empty Catch, so an error on one table does not
    ''' stop the change to the other. Errors are not reported.
    ''' </summary>
    Private Sub AddFieldForSdf()
        ' Reused builder, cleared before each statement, as in AddIndexForSdf.
        Dim sb As StringBuilder = New StringBuilder

        Try
            sb.Length = 0
            ' Both columns are added in one statement under one Try. The code makes no separate
            ' attempt for either column: if the statement throws, for example because one of the
            ' two columns already exists, the other column is not retried on its own.
            sb.Append("ALTER TABLE WK_NOUHIN ADD [受注日] NVARCHAR(19), [注文番号] NVARCHAR(50)")
            _db.Execute(sb.ToString)
        Catch ex As Exception

        End Try

        Try
            sb.Length = 0
            ' Same pattern for SHOP: two new NVARCHAR columns, 50 and 20 characters long, added
            ' together in one statement.
            sb.Append("ALTER TABLE SHOP ADD [INVOICE_NAME] NVARCHAR(50), [INVOICE_NO] NVARCHAR(20)")
            _db.Execute(sb.ToString)
        Catch ex As Exception

        End Try


    End Sub
#End Region

    ''' <summary>
    ''' Chooses the database kind from a stored connection string. A blank, empty or whitespace-only
    ''' value opens the local data file through the SqlCe kind. Any other value is handed unchanged
    ''' to the SqlServer kind. _db is assigned before Connect, so a failed Connect leaves a
    ''' non-Nothing _db that DBDisconnect will still be called on.
    ''' </summary>
    Private Sub DBConnect()
        ' Reads the ConnectString value under the RegNoSelect key. String.Empty is passed as the
        ' default, so a missing entry falls through to the local-file branch instead of giving a
        ' blank server string.
        Dim connectString As String = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, "ConnectString")

        ' IsNullOrWhiteSpace treats Nothing, "" and "   " alike. All three select the local file;
        ' only a value with visible characters selects the server.
        If String.IsNullOrWhiteSpace(connectString) Then
            ' Local-file branch; the connection string is built from the data file path, not read
            ' from settings.
            _db = New Database(Database.DataTypeKind.SqlCe)
            ' The path comes from CommonClass.DataFilePath. The string built from it replaces any
            ' earlier value on this new Database instance.
            _db.ConnectionString = _db.MakeConnectionString(CommonClass.DataFilePath, String.Empty)
            ' Any failure to open the file propagates to the Activated handler, which then skips
            ' every update step.
            _db.Connect()
        Else
            ' Server branch; the stored value is used verbatim, with no trimming or validation
            ' here.
            _db = New Database(Database.DataTypeKind.SqlServer)
            ' The value is assigned as is, so leading or trailing spaces in a non-blank setting
            ' are passed through to the connection.
            _db.ConnectionString = connectString
            ' As in the local branch, a failure propagates to the Activated handler and no update
            ' step runs.
            _db.Connect()
        End If
    End Sub

    ''' <summary>
    ''' Called from Finally even when DBConnect failed. The Nothing check covers the case where
    ''' DBConnect threw before it constructed a Database.
    ''' </summary>
    Private Sub DBDisconnect()
        ' _db is not reset to Nothing after disconnecting. The window closes right after this
        ' point, so no later call reuses it.
        If _db IsNot Nothing Then
            _db.Disconnect()
        End If
    End Sub

#Region "データベースの構造の更新"
    ''' <summary>
    ''' Clones two existing REPORT rows under new numbers with INSERT ... SELECT. Row 96 is copied
    ''' as 104 and row 0 as 56. Each copy gets a new REPORT_NAME and keeps every other listed
    ''' column. The two inserts are in separate Try blocks, so a failure of the first does not stop
    ''' the second, and both failures are silent.
    ''' </summary>
    Private Sub UpdateReport()

        ' Errors from building or running the first insert are discarded, and execution continues
        ' with the second copy.
        Try
            ' The SQL sits in an XML literal, so a "<" or "&" added to it later must be written as
            ' "&lt;" or "&amp;", or the literal will not compile. Brackets around WHERE and ORD
            ' quote column names that are also SQL keywords. The SELECT yields one row per REPORT
            ' row numbered 96: with none there, nothing is inserted; each copy gets 104 and the
            ' literal name.
            Dim xsql1 As XElement = <SQL>
INSERT INTO [REPORT](
	[REPORT_NO]
	,[REPORT_NAME]
	,[ENABLED]
	,[USE_PAPER_TYPE]
	,[PAPER_TYPE]
	,[DEVICE_NAME]
	,[PAPER_SIZE]
	,[PAPER_BIN]
	,[MARGIN_LEFT]
	,[MARGIN_RIGHT]
	,[MARGIN_TOP]
	,[MARGIN_BOTTOM]
	,[ORIENTATION]
	,[MEMO1]
	,[MEMO2]
	,[MEMO3]
	,[ORD]
	,[WHERE]
	,[DATE_LABEL]
	,[DATE_FIELD]
	,[FLD_LBL1]
	,[FLD_LBL2]
	,[FLD_LBL3]
	,[FLD_LBL4]
	,[FLD_LBL5]
	,[FLD_TXT1]
	,[FLD_TXT2]
	,[FLD_TXT3]
	,[FLD_TXT4]
	,[FLD_TXT5]
	,[PAYMENT_INIT]
	,[BIKO_LBL1]
	,[BIKO_LBL2]
	,[BIKO_LBL3]
	,[BIKO_FLD1]
	,[BIKO_FLD2]
	,[BIKO_FLD3]
	,[LBL_RPT]
	,[OTHER_TBL_NAME]
	,[MENU_NO]
	,[FLD_TOOLTIP1]
	,[FLD_TOOLTIP2]
	,[FLD_TOOLTIP3]
	,[FLD_TOOLTIP4]
	,[FLD_TOOLTIP5]
	,[PAPER_SIZE_NAME]
	,[PAPER_BIN_NAME]
)
	SELECT
		104
		,'e-飛伝Ⅲ'
		,[ENABLED]
		,[USE_PAPER_TYPE]
		,[PAPER_TYPE]
		,[DEVICE_NAME]
		,[PAPER_SIZE]
		,[PAPER_BIN]
		,[MARGIN_LEFT]
		,[MARGIN_RIGHT]
		,[MARGIN_TOP]
		,[MARGIN_BOTTOM]
		,[ORIENTATION]
		,[MEMO1]
		,[MEMO2]
		,[MEMO3]
		,[ORD]
		,[WHERE]
		,[DATE_LABEL]
		,[DATE_FIELD]
		,[FLD_LBL1]
		,[FLD_LBL2]
		,[FLD_LBL3]
		,[FLD_LBL4]
		,[FLD_LBL5]
		,[FLD_TXT1]
		,[FLD_TXT2]
		,[FLD_TXT3]
		,[FLD_TXT4]
		,[FLD_TXT5]
		,[PAYMENT_INIT]
		,[BIKO_LBL1]
		,[BIKO_LBL2]
		,[BIKO_LBL3]
		,[BIKO_FLD1]
		,[BIKO_FLD2]
		,[BIKO_FLD3]
		,[LBL_RPT]
		,[OTHER_TBL_NAME]
		,[MENU_NO]
		,[FLD_TOOLTIP1]
		,[FLD_TOOLTIP2]
		,[FLD_TOOLTIP3]
		,[FLD_TOOLTIP4]
		,[FLD_TOOLTIP5]
		,[PAPER_SIZE_NAME]
		,[PAPER_BIN_NAME]
	FROM [REPORT]
	WHERE [REPORT_NO] = 96
							</SQL>

            ' Value gives the element's text content. Trim removes the leading newline and the
            ' indentation that follow the closing tag, so only the SQL statement itself is sent.
            Dim sql1 As String = xsql1.Value.Trim()
            ' The insert runs through the shared connection opened in DBConnect. An error, such as
            ' a failed insert, ends up in the empty Catch below.
            _db.Execute(sql1)

        Catch ex As Exception

        End Try

        '' 納品書(ｲﾝﾎﾞｲｽ対応版)のレポートをコピーする
        Try
            ' Same statement shape as the first copy. Source row 0 becomes report 56 with the
            ' literal name; every other listed column is copied, so paper, margin and label
            ' settings match row 0 exactly. If REPORT has no row numbered 0, the SELECT returns
            ' nothing and report 56 is not created, and UpdatePrinted's copies then name a report
            ' with no REPORT row.
            Dim xsql2 As XElement = <SQL>
INSERT INTO [REPORT](
	[REPORT_NO]
	,[REPORT_NAME]
	,[ENABLED]
	,[USE_PAPER_TYPE]
	,[PAPER_TYPE]
	,[DEVICE_NAME]
	,[PAPER_SIZE]
	,[PAPER_BIN]
	,[MARGIN_LEFT]
	,[MARGIN_RIGHT]
	,[MARGIN_TOP]
	,[MARGIN_BOTTOM]
	,[ORIENTATION]
	,[MEMO1]
	,[MEMO2]
	,[MEMO3]
	,[ORD]
	,[WHERE]
	,[DATE_LABEL]
	,[DATE_FIELD]
	,[FLD_LBL1]
	,[FLD_LBL2]
	,[FLD_LBL3]
	,[FLD_LBL4]
	,[FLD_LBL5]
	,[FLD_TXT1]
	,[FLD_TXT2]
	,[FLD_TXT3]
	,[FLD_TXT4]
	,[FLD_TXT5]
	,[PAYMENT_INIT]
	,[BIKO_LBL1]
	,[BIKO_LBL2]
	,[BIKO_LBL3]
	,[BIKO_FLD1]
	,[BIKO_FLD2]
	,[BIKO_FLD3]
	,[LBL_RPT]
	,[OTHER_TBL_NAME]
	,[MENU_NO]
	,[FLD_TOOLTIP1]
	,[FLD_TOOLTIP2]
	,[FLD_TOOLTIP3]
	,[FLD_TOOLTIP4]
	,[FLD_TOOLTIP5]
	,[PAPER_SIZE_NAME]
	,[PAPER_BIN_NAME]
)
	SELECT
		56
		,'納品書(ｲﾝﾎﾞｲｽ対応版)'
		,[ENABLED]
		,[USE_PAPER_TYPE]
		,[PAPER_TYPE]
		,[DEVICE_NAME]
		,[PAPER_SIZE]
		,[PAPER_BIN]
		,[MARGIN_LEFT]
		,[MARGIN_RIGHT]
		,[MARGIN_TOP]
		,[MARGIN_BOTTOM]
		,[ORIENTATION]
		,[MEMO1]
		,[MEMO2]
		,[MEMO3]
		,[ORD]
		,[WHERE]
		,[DATE_LABEL]
		,[DATE_FIELD]
		,[FLD_LBL1]
		,[FLD_LBL2]
		,[FLD_LBL3]
		,[FLD_LBL4]
		,[FLD_LBL5]
		,[FLD_TXT1]
		,[FLD_TXT2]
		,[FLD_TXT3]
		,[FLD_TXT4]
		,[FLD_TXT5]
		,[PAYMENT_INIT]
		,[BIKO_LBL1]
		,[BIKO_LBL2]
		,[BIKO_LBL3]
		,[BIKO_FLD1]
		,[BIKO_FLD2]
		,[BIKO_FLD3]
		,[LBL_RPT]
		,[OTHER_TBL_NAME]
		,[MENU_NO]
		,[FLD_TOOLTIP1]
		,[FLD_TOOLTIP2]
		,[FLD_TOOLTIP3]
		,[FLD_TOOLTIP4]
		,[FLD_TOOLTIP5]
		,[PAPER_SIZE_NAME]
		,[PAPER_BIN_NAME]
	FROM [REPORT]
	WHERE [REPORT_NO] = 0
							</SQL>

            ' Trimmed the same way as the first statement, so only the SQL text between the tags
            ' is sent.
            Dim sql2 As String = xsql2.Value.Trim()
            ' Runs independently of whether the first insert succeeded, because each copy has its
            ' own Try.
            _db.Execute(sql2)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Duplicates the print history of report 0 under report 56. Each PRINTED row with REPORT_NO 0
    ''' yields a new row with the same ID, SOUF_NO, UPDATE and CNT but REPORT_NO 56. For example, a
    ''' row (ID 10, SOUF_NO 3, REPORT_NO 0, CNT 2) produces (10, 3, 56, same UPDATE, 2). The
    ''' original rows stay in place.
    ''' </summary>
    Private Sub UpdatePrinted()

        ' As in UpdateReport, an error from this insert is swallowed and nothing is reported.
        Try
            ' UPDATE is bracketed because it is an SQL keyword used here as a column name. The
            ' literal 56 in the SELECT list replaces REPORT_NO, while the other four columns are
            ' copied by position in the order listed in the INSERT column list, so the two lists
            ' must stay in the same order.
            Dim xsql1 As XElement = <SQL>
INSERT INTO [PRINTED](
    [ID]
    ,[SOUF_NO]
    ,[REPORT_NO]
    ,[UPDATE]
    ,[CNT]
)
	SELECT
		[ID]
		,[SOUF_NO]
		,56
		,[UPDATE]
		,[CNT]
	FROM [PRINTED]
	WHERE [REPORT_NO] = 0
							</SQL>

            ' Value plus Trim yields just the INSERT ... SELECT text, without the surrounding
            ' newlines and indentation of the literal.
            Dim sql1 As String = xsql1.Value.Trim()
            _db.Execute(sql1)

        Catch ex As Exception

        End Try

    End Sub
#End Region

#End Region

End Class
