' A WPF window that matches a checked customer record against rows of the CUSTOMER table and
' returns the operator's decision. On first render SetCombo gathers candidate rows into cusList
' and binds them to the combo box. Each selection makes DisplayData reload the full stored row,
' painting red every label whose normalized value differs from the matching CustomerCheck field.
' Each button writes a mode into the shared CustomerCheck object and closes the window; three of
' them also write the selected customer's NO, so the caller reads its result from that object
' afterwards. Simei, CustNo and CustCheck must be set before the window renders.
Imports System
Imports System.Data
Imports System.Windows
Imports System.Windows.Controls
Imports System.ComponentModel
Imports System.Collections.Generic
Imports System.Text
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Common.StringLib
Imports Tortevex.Tsuhan.Data

Imports System.Windows.Media


Public Class CustomerUpdate

    ''' <summary>
    ''' Combo item pairing the row key 顧客NO with its name; ToString returns the name so the combo
    ''' shows names, while the buttons read No back through SelectedItem.
    ''' </summary>
    Private Class Customer

        Private _No As Integer
        Private _Name As String

        Public Property No() As Integer
            Get
                Return Me._No
            End Get
            Set(ByVal value As Integer)
                Me._No = value
            End Set
        End Property

        Public Property Name() As String
            Get
                Return Me._Name
            End Get
            Set(ByVal value As String)
                Me._Name = value
            End Set
        End Property

        Public Sub New(ByVal no As Integer, ByVal name As String)
            Me._No = no
            Me._Name = name
        End Sub

        Public Overrides Function ToString() As String
            Return Me._Name
        End Function

    End Class

    ''' <summary>
    ''' Labels are black when the stored value matches the CustomerCheck value and red when it
    ''' differs; DisplayData resets every label to black before comparing.
    ''' </summary>
    Private ReadOnly LABEL_UNDIFF_FORECOLOR As Brush = Brushes.Black
    Private ReadOnly LABEL_DIFF_FORECOLOR As Brush = Brushes.Red

    ''' <summary>
    ''' _simei is the name prefix for the LIKE searches, _custno the customer number for the exact
    ''' search, and _custCheck is both the input being checked and the object the result is written
    ''' to.
    ''' </summary>
    Private _db As Database = Nothing
    Private _simei As String = String.Empty
    Private _custno As String = String.Empty
    Private _custCheck As CustomerCheck = Nothing
    ''' <summary>
    ''' Filled only by SetCombo and never cleared; later search steps run only while it is still
    ''' empty.
    ''' </summary>
    Private cusList As List(Of Customer) = New List(Of Customer)

    Public WriteOnly Property Simei As String
        Set(ByVal value As String)
            Me._simei = value
        End Set
    End Property

    Public WriteOnly Property CustNo As String
        Set(ByVal value As String)
            Me._custno = value
        End Set
    End Property

    Public WriteOnly Property CustCheck As CustomerCheck
        Set(ByVal value As CustomerCheck)
            Me._custCheck = value
        End Set
    End Property

    ''' <summary>
    ''' Only stores the database and blanks the labels; no query runs until ContentRendered.
    ''' </summary>
    Public Sub New(ByRef db As Database)
        Me.InitializeComponent()
        Me._db = db
        Me.InitialWindow()
    End Sub

    ''' <summary>
    ''' Setting NO_OPE first means closing the window without pressing a button leaves the caller
    ''' with NO_OPE. CustCheck must be assigned before the window is shown, or this line throws.
    ''' </summary>
    Private Sub CustomerUpdate_ContentRendered(sender As Object, e As EventArgs) Handles Me.ContentRendered
        _custCheck.UpdateMode = CustomerCheck.CustomerUpdateMode.NO_OPE
        Me.SetCombo()
        ' Selecting the first entry raises SelectionChanged, which fills the labels. With no
        ' candidates, update, no-update and reverse are disabled because each reads the selected item.
        If 0 < Me.cboSelect.Items.Count Then
            Me.cboSelect.SelectedIndex = 0
        Else
            Me.btnUpdate.IsEnabled = False
            Me.btnNoUpdate.IsEnabled = False
            Me.btnReverse.IsEnabled = False
        End If
    End Sub

    Private Sub InitialWindow()
        Me.lblCustNo.Content = String.Empty                      ' 顧客番号
        Me.lblEMail.Content = String.Empty                       ' EMAIL
        Me.lblCompany.Content = String.Empty                     ' 所属会社名
        Me.lblDivision.Content = String.Empty                    ' 顧客所属
        Me.lblName.Content = String.Empty                        ' 氏名
        Me.lblKana.Content = String.Empty                        ' フリガナ
        Me.lblYubin.Content = String.Empty                       ' 郵便番号
        Me.lblJusyo.Content = String.Empty                       ' 住所
        Me.lblTel.Content = String.Empty                         ' TEL
    End Sub

    ''' <summary>
    ''' Search order: with CustNo set, only rows whose 顧客番号 equals it are taken, and if none match
    ''' the combo is bound to an empty list. Without CustNo, three steps run, each only if the
    ''' previous one found nothing: name-prefix rows whose phone matches, then any row whose phone
    ''' matches, then name-prefix rows regardless of phone.
    ''' </summary>
    Private Sub SetCombo()

        Dim sql As String = String.Empty
        If Not String.IsNullOrEmpty(_custno) Then
            ' Values are passed through _db.Escape before being placed inside the quoted literal.
            sql = "
					SELECT
						[顧客NO]
						,[顧客名]
					FROM [CUSTOMER]
					WHERE [顧客番号] = '" & Me._db.Escape(Me._custno) & "'
					ORDER BY
						[顧客NO]
				  "
            ' Replaces the literal's indentation tabs with spaces; the line breaks stay in the
            ' query text.
            sql = sql.Trim().Replace(vbTab, " ")
            Using dt = Me._db.Read(sql)
                For Each dr As DataRow In dt.Rows
                    Me.cusList.Add(New Customer(EmptyToZeroI(dr("顧客NO").ToString()), NullToEmpty(dr("顧客名").ToString())))
                Next
            End Using
            ' An exact customer-number match skips the name and phone search entirely.
            If 0 < Me.cusList.Count Then
                Me.cboSelect.DataContext = Me.cusList
                Return
            End If
        End If

        ' This branch is reached only with an empty CustNo, so a CustNo that matched nothing falls
        ' through to an empty binding.
        If String.IsNullOrEmpty(_custno) Then
            Dim find_flg As Boolean
            sql = "
						SELECT
							[顧客NO]
							,[顧客名]
							,[TEL番号]
							,[TEL番号2]
							,[TEL番号3]
						FROM [CUSTOMER]
						WHERE [顧客名] LIKE '" & Me._db.Escape(Me._simei) & "%'
						ORDER BY
							[顧客NO]
				   "
            sql = sql.Trim().Replace(vbTab, " ")
            Using dt = Me._db.Read(sql)
                For Each dr As DataRow In dt.Rows
                    find_flg = False
                    ' Each of the three stored phone columns has its hyphens removed before the
                    ' comparison, but CustomerCheck.Tel is used as is. So stored "03-1234-5678"
                    ' matches Tel "0312345678", and a Tel that still contains hyphens matches none
                    ' of them. A zero result from CompareText counts as a match.
                    If 0 = StringLib.CompareText(Me._custCheck.Tel, NullToEmpty(dr("TEL番号").ToString()).Replace("-", String.Empty)) Then
                        find_flg = True
                    ElseIf 0 = StringLib.CompareText(Me._custCheck.Tel, NullToEmpty(dr("TEL番号2").ToString()).Replace("-", String.Empty)) Then
                        find_flg = True
                    ElseIf 0 = StringLib.CompareText(Me._custCheck.Tel, NullToEmpty(dr("TEL番号3").ToString()).Replace("-", String.Empty)) Then
                        find_flg = True
                    End If
                    If find_flg Then
                        Me.cusList.Add(New Customer(EmptyToZeroI(dr("顧客NO").ToString()), NullToEmpty(dr("顧客名").ToString())))
                    End If
                Next
            End Using
            ' Second step scans the whole table with the same phone test, for a customer stored
            ' under a different name.
            If (0 = Me.cusList.Count) Then
                sql = "
							SELECT
								[顧客NO]
								,[顧客名]
								,[TEL番号]
								,[TEL番号2]
								,[TEL番号3]
							FROM [CUSTOMER]
							ORDER BY
								[顧客NO]
						  "
                sql = sql.Trim().Replace(vbTab, " ")
                Using dt = Me._db.Read(sql)
                    For Each dr As DataRow In dt.Rows
                        find_flg = False
                        If 0 = StringLib.CompareText(Me._custCheck.Tel, NullToEmpty(dr("TEL番号").ToString()).Replace("-", String.Empty)) Then
                            find_flg = True
                        ElseIf 0 = StringLib.CompareText(Me._custCheck.Tel, NullToEmpty(dr("TEL番号2").ToString()).Replace("-", String.Empty)) Then
                            find_flg = True
                        ElseIf 0 = StringLib.CompareText(Me._custCheck.Tel, NullToEmpty(dr("TEL番号3").ToString()).Replace("-", String.Empty)) Then
                            find_flg = True
                        End If
                        If find_flg Then
                            Me.cusList.Add(New Customer(EmptyToZeroI(dr("顧客NO").ToString()), NullToEmpty(dr("顧客名").ToString())))
                        End If
                    Next
                End Using
            End If
            ' Last step accepts every name-prefix match without checking the phone.
            If 0 = Me.cusList.Count Then
                sql = "
							SELECT
								[顧客NO]
								,[顧客名]
							FROM [CUSTOMER]
							WHERE [顧客名] LIKE '" & Me._db.Escape(Me._simei) & "%'
							ORDER BY
								[顧客NO]
						  "
                sql = sql.Trim().Replace(vbTab, " ")
                Using dt = Me._db.Read(sql)
                    For Each dr As DataRow In dt.Rows
                        Me.cusList.Add(New Customer(EmptyToZeroI(dr("顧客NO").ToString()), NullToEmpty(dr("顧客名").ToString())))
                    Next
                End Using
            End If
        End If
        ' Reached with whatever the search steps found, possibly nothing; ContentRendered then
        ' counts the combo's items to decide whether to select or disable buttons.
        Me.cboSelect.DataContext = Me.cusList
    End Sub

    ''' <summary>
    ''' Insert returns only the mode; CustomerCheck.No is left untouched.
    ''' </summary>
    Private Sub btnInsert_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles btnInsert.Click
        Me._custCheck.UpdateMode = CustomerCheck.CustomerUpdateMode.DATA_INSERT
        Me.Close()
    End Sub

    Private Sub btnUpdate_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles btnUpdate.Click
        Me._custCheck.UpdateMode = CustomerCheck.CustomerUpdateMode.DATA_UPDATE
        Me._custCheck.No = DirectCast(Me.cboSelect.SelectedItem, Customer).No
        Me.Close()
    End Sub

    Private Sub btnNoUpdate_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles btnNoUpdate.Click
        Me._custCheck.UpdateMode = CustomerCheck.CustomerUpdateMode.NO_UPDATE
        Me._custCheck.No = DirectCast(Me.cboSelect.SelectedItem, Customer).No
        Me.Close()
    End Sub

    ''' <summary>
    ''' Copies the stored values, as displayed and not normalized, back into CustomerCheck,
    ''' overwriting the incoming data so the caller receives the database version.
    ''' </summary>
    Private Sub btnReverse_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles btnReverse.Click
        Me._custCheck.UpdateMode = CustomerCheck.CustomerUpdateMode.DATA_REVERSE
        Me._custCheck.No = DirectCast(Me.cboSelect.SelectedItem, Customer).No
        Me._custCheck.CustNo = DirectCast(Me.lblCustNo.Content, String)
        Me._custCheck.Company = DirectCast(Me.lblCompany.Content, String)
        Me._custCheck.Division = DirectCast(Me.lblDivision.Content, String)
        Me._custCheck.Simei = DirectCast(Me.lblName.Content, String)
        Me._custCheck.Kana = DirectCast(Me.lblKana.Content, String)
        Me._custCheck.Yubin = DirectCast(Me.lblYubin.Content, String)
        Me._custCheck.Jusyo = DirectCast(Me.lblJusyo.Content, String)
        Me._custCheck.Tel = DirectCast(Me.lblTel.Content, String)
        Me._custCheck.EMail = DirectCast(Me.lblEMail.Content, String)
        Me.Close()
    End Sub

    Private Sub cboSelect_SelectionChanged(ByVal sender As Object, ByVal e As SelectionChangedEventArgs) Handles cboSelect.SelectionChanged
        ' Each selection reloads the row from the database rather than caching it.
        Me.DisplayData(DirectCast(Me.cboSelect.SelectedItem, Customer).No)
    End Sub

    ''' <summary>
    ''' Labels and colours are reset before the query, so a key with no row leaves every field blank
    ''' and black. Only the first returned row is used.
    ''' </summary>
    Private Sub DisplayData(ByVal no As Integer)
        Dim sql As String = String.Empty
        Me.lblCustNo.Content = String.Empty
        Me.lblCompany.Content = String.Empty
        Me.lblDivision.Content = String.Empty
        Me.lblName.Content = String.Empty
        Me.lblKana.Content = String.Empty
        Me.lblYubin.Content = String.Empty
        Me.lblJusyo.Content = String.Empty
        Me.lblTel.Content = String.Empty
        Me.lblEMail.Content = String.Empty
        Me.lblCustNo.Foreground = Me.LABEL_UNDIFF_FORECOLOR
        Me.lblCompany.Foreground = Me.LABEL_UNDIFF_FORECOLOR
        Me.lblDivision.Foreground = Me.LABEL_UNDIFF_FORECOLOR
        Me.lblName.Foreground = Me.LABEL_UNDIFF_FORECOLOR
        Me.lblKana.Foreground = Me.LABEL_UNDIFF_FORECOLOR
        Me.lblYubin.Foreground = Me.LABEL_UNDIFF_FORECOLOR
        Me.lblJusyo.Foreground = Me.LABEL_UNDIFF_FORECOLOR
        Me.lblTel.Foreground = Me.LABEL_UNDIFF_FORECOLOR
        Me.lblEMail.Foreground = Me.LABEL_UNDIFF_FORECOLOR
        sql = "
								SELECT
									[顧客番号]
									,[顧客会社名]
									,[顧客所属]
									,[顧客名カナ]
									,[顧客名]
									,[郵便番号]
									,[住所]
									,[TEL番号]
									,[EMAIL]
								FROM [CUSTOMER]
								WHERE [顧客NO] = " & no & "
							  "
        sql = sql.Trim().Replace(vbTab, " ")
        Using dt As DataTable = Me._db.Read(sql)
            If (0 < dt.Rows.Count) Then
                Dim dr As DataRow = dt.Rows(0)
                Me.lblCustNo.Content = StringLib.NullToEmpty(dr("顧客番号").ToString())
                Me.lblCompany.Content = StringLib.NullToEmpty(dr("顧客会社名").ToString())
                Me.lblDivision.Content = StringLib.NullToEmpty(dr("顧客所属").ToString())
                Me.lblName.Content = StringLib.NullToEmpty(dr("顧客名").ToString())
                Me.lblKana.Content = StringLib.NullToEmpty(dr("顧客名カナ").ToString())
                Me.lblYubin.Content = StringLib.NullToEmpty(dr("郵便番号").ToString())
                Me.lblJusyo.Content = StringLib.NullToEmpty(dr("住所").ToString())
                Me.lblTel.Content = StringLib.NullToEmpty(dr("TEL番号").ToString())
                Me.lblEMail.Content = StringLib.NullToEmpty(dr("EMail").ToString())
                ' Values are normalized before comparing: spaces (full- and half-width) and CR/LF
                ' are removed, the postal code goes through PicupNum and the phone loses its
                ' hyphens. For example, a stored name "山田 太郎" compares equal to "山田太郎".
                Dim d_custno As String = Me.RemoveSpaceCrLf((DirectCast(Me.lblCustNo.Content, String)))
                Dim d_custname As String = Me.RemoveSpaceCrLf((DirectCast(Me.lblName.Content, String)))
                Dim d_custkana As String = Me.RemoveSpaceCrLf((DirectCast(Me.lblKana.Content, String)))
                Dim d_company As String = Me.RemoveSpaceCrLf((DirectCast(Me.lblCompany.Content, String)))
                Dim d_division As String = Me.RemoveSpaceCrLf((DirectCast(Me.lblDivision.Content, String)))
                Dim d_yubin As String = PicupNum(DirectCast(Me.lblYubin.Content, String))
                Dim d_jusyo As String = Me.RemoveSpaceCrLf((DirectCast(Me.lblJusyo.Content, String)))
                Dim d_tel As String = DirectCast(Me.lblTel.Content, String).Replace("-", String.Empty)
                ' Each field whose normalized value differs turns red. EMail is never compared, so
                ' its label always stays black.
                If 0 <> StringLib.CompareText(Me._custCheck.CustNo, d_custno) Then
                    Me.lblCustNo.Foreground = Me.LABEL_DIFF_FORECOLOR
                End If
                If 0 <> StringLib.CompareText(Me._custCheck.Simei, d_custname) Then
                    Me.lblName.Foreground = Me.LABEL_DIFF_FORECOLOR
                End If
                If 0 <> StringLib.CompareText(Me._custCheck.Kana, d_custkana) Then
                    Me.lblKana.Foreground = Me.LABEL_DIFF_FORECOLOR
                End If
                If 0 <> StringLib.CompareText(Me._custCheck.Company, d_company) Then
                    Me.lblCompany.Foreground = Me.LABEL_DIFF_FORECOLOR
                End If
                If 0 <> StringLib.CompareText(Me._custCheck.Division, d_division) Then
                    Me.lblDivision.Foreground = Me.LABEL_DIFF_FORECOLOR
                End If
                If 0 <> StringLib.CompareText(Me._custCheck.Yubin, d_yubin) Then
                    Me.lblYubin.Foreground = Me.LABEL_DIFF_FORECOLOR
                End If
                If 0 <> StringLib.CompareText(Me._custCheck.Jusyo, d_jusyo) Then
                    Me.lblJusyo.Foreground = Me.LABEL_DIFF_FORECOLOR
                End If
                If 0 <> StringLib.CompareText(Me._custCheck.Tel, d_tel) Then
                    Me.lblTel.Foreground = Me.LABEL_DIFF_FORECOLOR
                End If
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Full-width spaces are first turned into half-width ones so that a single Replace removes
    ''' both kinds. The ByRef argument is not modified.
    ''' </summary>
    Private Function RemoveSpaceCrLf(ByRef value As String) As String
        Dim sb As StringBuilder = New StringBuilder(value) _
            .Replace("　", " ") _
            .Replace(" ", String.Empty) _
            .Replace(vbCr, String.Empty) _
            .Replace(vbLf, String.Empty)
        Return sb.ToString()
    End Function

    Private Sub CustomerUpdate_SourceInitialized(sender As Object, e As EventArgs) Handles Me.SourceInitialized
        ' Runs before the first render, so the window is scaled before the candidate list is
        ' filled in.
        CommonClass.WindowScale(Me)
    End Sub
End Class
