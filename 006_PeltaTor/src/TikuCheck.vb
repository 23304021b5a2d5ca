' Finds the district code and name for an address by taking the first TIKU row, in TIKU_CD order,
' whose TIKU_NAME is a prefix of the address. The caller sets Jusyo, calls Check, and then reads
' TikuCd and TikuMei, which fall back to 0 and an empty name when nothing matches.
Imports Tortevex.Tsuhan.Common

Class TikuCheck
    Private Const TIKU_CD_FOREIGN As Integer = 99
    Private Const TIKU_MEI_FOREIGN As String = "海外"
    Private Const TIKU_CD_UNKNOWN As Integer = 0
    Private Const TIKU_MEI_UNKNOWN As String = ""

    Private _db As Tortevex.Tsuhan.Data.Database = Nothing
    Private _jusyo As String = String.Empty
    Private _tikuCd As Integer
    Private _tikuMei As String

    Public WriteOnly Property Jusyo As String
        Set(value As String)
            ' Line breaks are removed so that a multi-line address compares as one string.
            _jusyo = value.Replace(vbCr, String.Empty).Replace(vbLf, String.Empty)
        End Set
    End Property

    Public ReadOnly Property TikuCd As Integer
        Get
            Return _tikuCd
        End Get
    End Property

    Public ReadOnly Property TikuMei As String
        Get
            Return _tikuMei
        End Get
    End Property

    Public Sub New(ByRef db As Tortevex.Tsuhan.Data.Database)
        _db = db
        Initialize()
    End Sub

    Private Sub Initialize()
        _tikuCd = TIKU_CD_UNKNOWN
        _tikuMei = TIKU_MEI_UNKNOWN
    End Sub

    Public Sub Check()
        Dim ns As System.Xml.Linq.XNamespace = System.Xml.Linq.XNamespace.Get("")

        Initialize()

        If String.IsNullOrEmpty(_jusyo) Then Exit Sub

        Dim e As New System.Xml.Linq.XElement(ns.GetName("SQL"))
        e.Add( _
            "
			SELECT
				*
			FROM [TIKU]
			ORDER BY
				[TIKU_CD]
		 ")
        ' The XElement only carries the multi-line SQL text; trimming it and turning tabs into
        ' spaces gives the statement passed to _db.Read.
        Dim sql As String = e.Value.Trim.Replace(vbTab, " ")

        Dim tikuName As New System.Text.StringBuilder
        Using dt As DataTable = _db.Read(sql)
            For Each row As DataRow In dt.Rows
                tikuName.Length = 0
                tikuName.Append(StringLib.NullToEmpty(row.Item("TIKU_NAME").ToString))
                ' A name longer than the address cannot be a prefix and is skipped, while an empty
                ' name matches any address. E.g. the name ABC matches the address ABCDEF and ends
                ' the scan.
                If tikuName.Length <= _jusyo.Length Then
                    If String.Compare(tikuName.ToString, _jusyo.Substring(0, tikuName.Length)) = 0 Then
                        _tikuCd = StringLib.EmptyToZeroI(row.Item("TIKU_CD").ToString)
                        _tikuMei = tikuName.ToString
                        Exit For
                    End If
                End If
            Next
        End Using
    End Sub
End Class
