' A dialog that lists stored mails matching the caller's From, To and Subject conditions and
' operators, so a body can be picked. The caller sets the six write-only properties before showing
' it. On first activation, DisplayData passes them to a SiwakeProc in setting mode and runs its
' SELECT through the shared Database. It then adds formatted date and parsed name columns and
' binds the table to the grid. Execute, a row double-click, or the typed-text dialog fill Body and
' close; Body stays empty when the user cancels.
Imports System.Windows
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Siwake

Public Class SetteiSiwakeDetailMail
    Private _db As Tortevex.Tsuhan.Data.Database = Nothing
    Private _condFrom As String = String.Empty
    Private _opeFrom As String = String.Empty
    Private _condTo As String = String.Empty
    Private _opeTo As String = String.Empty
    Private _condSubject As String = String.Empty
    Private _opeSubject As String = String.Empty
    Private _body As String = String.Empty

    WriteOnly Property CondFrom As String
        Set(value As String)
            _condFrom = value
        End Set
    End Property
    WriteOnly Property OpeFrom As String
        Set(value As String)
            _opeFrom = value
        End Set
    End Property
    WriteOnly Property CondTo As String
        Set(value As String)
            _condTo = value
        End Set
    End Property
    WriteOnly Property OpeTo As String
        Set(value As String)
            _opeTo = value
        End Set
    End Property
    WriteOnly Property CondSubject As String
        Set(value As String)
            _condSubject = value
        End Set
    End Property
    WriteOnly Property OpeSubject As String
        Set(value As String)
            _opeSubject = value
        End Set
    End Property

    ReadOnly Property Body As String
        Get
            Return _body
        End Get
    End Property

    ''' <summary>
    ''' The caller's Database instance is kept and used for the query.
    ''' </summary>
    Sub New(ByRef db As Tortevex.Tsuhan.Data.Database)
        InitializeComponent()

        _db = db
    End Sub

    Private Sub SetteiSiwakeDetailMail_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' Activated fires whenever the window regains focus; the Static flag keeps the query to
        ' the first activation only.
        Static blnFirst As Boolean = True
        If blnFirst Then
            blnFirst = False
            DisplayData()
        End If
    End Sub

    Private Sub DisplayData()
        ' The previous cursor is kept so Finally can restore it on both success and error.
        Dim csr As Windows.Input.Cursor = Me.Cursor
        Me.Cursor = Windows.Input.Cursors.Wait

        Try
            Dim siwake As New SiwakeProc(_db)
            siwake.IsSetting = True
            siwake.COND_FROM = _condFrom
            siwake.OPE_FROM = _opeFrom
            siwake.COND_TO = _condTo
            siwake.OPE_TO = _opeTo
            siwake.COND_SUBJECT = _condSubject
            siwake.OPE_SUBJECT = _opeSubject

            Dim dt As DataTable = _db.Read(siwake.MakeSelectSQL)
            ' These columns are added after reading and filled per row, leaving the source columns
            ' untouched.
            dt.Columns.Add("RECVDATE", GetType(String))
            dt.Columns.Add("FROM", GetType(String))
            dt.Columns.Add("TO", GetType(String))

            ' A single parser is reused for every row; From and To are reassigned before each read
            ' of FromName and ToName.
            Dim mparse As New MailParse
            For Each dr As DataRow In dt.Rows
                ' Converts to a string such as "2020/01/02 03:04:05" in 24-hour time.
                dr("RECVDATE") = CDate(dr("RECV_DATE")).ToString("yyyy/MM/dd HH:mm:ss")
                mparse.From = StringLib.NullToEmpty(dr("FROM_NAME").ToString)
                mparse.To = StringLib.NullToEmpty(dr("TO_NAME").ToString)
                dr("FROM") = mparse.FromName
                dr("TO") = mparse.ToName
            Next

            grdList.DataContext = dt

        Catch ex As Exception
            ' Any failure while reading or filling the table is only reported, and the grid keeps
            ' its earlier data context.
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            Me.Cursor = csr
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As Windows.RoutedEventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnExecute_Click(sender As Object, e As Windows.RoutedEventArgs) Handles btnExecute.Click
        Execute()
    End Sub

    Private Sub btnFromText_Click(sender As Object, e As Windows.RoutedEventArgs) Handles btnFromText.Click
        Dim frm As New SetteiSiwakeDetailMailText
        frm.Owner = Me
        frm.ShowDialog()
        ' An empty body means the text dialog was cancelled or left blank, so this dialog stays
        ' open; typed text becomes Body and closes it too.
        If Not String.IsNullOrEmpty(frm.Body) Then
            _body = frm.Body
            Close()
        End If
    End Sub

    Private Sub Row_DoubleClick(sender As Object, e As Windows.Input.MouseEventArgs)
        ' Has the same effect as the Execute button.
        Execute()
    End Sub

    Private Sub Execute()
        Dim drv As DataRowView = grdList.SelectedValue
        ' With no row selected, nothing happens and the dialog stays open.
        If drv Is Nothing Then Exit Sub

        _body = StringLib.NullToEmpty(drv("BODY").ToString)
        Me.Close()
    End Sub

    Private Sub SetteiSiwakeDetailMail_SourceInitialized(sender As Object, e As EventArgs) Handles Me.SourceInitialized
        CommonClass.WindowScale(Me)
    End Sub
End Class
