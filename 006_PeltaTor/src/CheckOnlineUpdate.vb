Imports Microsoft.Win32
Imports System.IO
Imports System.Net
Imports System.Net.Cache
Imports System.Net.Security
Imports System.Text
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports Tortevex.Tsuhan.Common

''' <summary>
''' Checks a web location for a newer release: set Url and optionally Timeout, call Execute, then
''' read IsExistUpdate, NewestVersion and UpdateUrl, which keep their defaults if anything fails.
''' </summary>
Friend Class CheckOnlineUpdate
    Implements IDisposable

    Private Const XML_FILE As String = "latest.xml"


    Public Sub New()
        MyBase.New()

        MyClass.Url = String.Empty
        ' Milliseconds, handed to HttpWebRequest.Timeout; default 30 seconds.
        MyClass.Timeout = 30 * 1000
        MyClass.UpdateUrl = String.Empty
        MyClass.IsExistUpdate = False
        MyClass.NewestVersion = String.Empty
    End Sub


    ''' <summary>
    ''' Base address: latest.xml and the update file are resolved relative to it, so without a
    ''' trailing slash the last path segment is replaced rather than extended.
    ''' </summary>
    Public Property Url() As String

    Public Property Timeout() As Integer

    Public Property UpdateUrl() As String

    Public Property IsExistUpdate() As Boolean

    Public Property NewestVersion() As String


    Public Sub [Execute]()

        Try
            ' This callback is set process-wide on ServicePointManager, so it also governs later
            ' HTTPS requests in the same process; it accepts a certificate only when there are no
            ' policy errors.
            ServicePointManager.ServerCertificateValidationCallback = New RemoteCertificateValidationCallback(AddressOf OnRemoteCertificateValidationCallback)

            Dim xmlUri As Uri = New Uri(New Uri(MyClass.Url), "./" & XML_FILE)

            Dim httpRequest As HttpWebRequest = WebRequest.Create(xmlUri.AbsoluteUri)
            httpRequest.Timeout = MyClass.Timeout
            ' Redirects are not followed and no cache is used, so the file is always requested
            ' from the address built from Url.
            httpRequest.AllowAutoRedirect = False
            ' Cache Not Used.
            httpRequest.CachePolicy = New System.Net.Cache.RequestCachePolicy(System.Net.Cache.RequestCacheLevel.NoCacheNoStore)

            Dim result As String
            Using httpResponse As HttpWebResponse = httpRequest.GetResponse()
                Using responseStream As Stream = httpResponse.GetResponseStream()

                    Using sr As StreamReader = New StreamReader(responseStream, System.Text.Encoding.UTF8)
                        result = sr.ReadToEnd()
                    End Using
                End Using
            End Using

            ' Any exception here or in CheckVersion, such as a network error, timeout or malformed
            ' XML, is swallowed, leaving IsExistUpdate False.
            CheckVersion(result)

        Catch
        End Try
    End Sub

    Private Function OnRemoteCertificateValidationCallback(ByVal sender As Object, ByVal certificate As X509Certificate, ByVal chain As X509Chain, ByVal sslPolicyErrors As SslPolicyErrors) As Boolean

        Return sslPolicyErrors = SslPolicyErrors.None
    End Function


    ''' <summary>
    ''' Reads VERSION and FILE from the first LATEST row of the XML and fills UpdateUrl,
    ''' IsExistUpdate and NewestVersion only when that version is newer than the installed one.
    ''' </summary>
    Private Sub CheckVersion(ByVal response As String)

        Dim latestVersion As String = String.Empty
        Dim fileName As String = String.Empty

        '
        ' Parse XML
        '
        Using ds As DataSet = New DataSet()
            Using tr As StringReader = New StringReader(response)
                ds.ReadXml(tr)

                ' DataSet.ReadXml maps LATEST elements to a table of that name; a missing VERSION
                ' or FILE column throws, and Execute catches it.
                If ds.Tables.Contains("LATEST") AndAlso 0 < ds.Tables("LATEST").Rows.Count Then

                    Dim dr As DataRow = ds.Tables("LATEST").Rows(0)

                    latestVersion = StringLib.NullToEmpty(dr("VERSION").ToString())
                    fileName = StringLib.NullToEmpty(dr("FILE").ToString())
                End If

                tr.Close()
                ds.Clear()
            End Using
        End Using

        ' A blank version or file name means no update is reported.
        If String.IsNullOrWhiteSpace(latestVersion) = True Then Return

        If String.IsNullOrWhiteSpace(fileName) = True Then Return

        '
        ' Check Version
        '
        Dim installedMajerNo As Integer = 0
        Dim installedMinorNo As Integer = 0
        Dim installedRevisionNo As Integer = 0
        Dim installedBuildNo As Integer = 0

        ParseDisplayVersion(GetInstalledVersion(), installedMajerNo, installedMinorNo, installedRevisionNo, installedBuildNo)

        Dim latestMajerNo As Integer = 0
        Dim latestMinorNo As Integer = 0
        Dim latestRevisionNo As Integer = 0
        Dim latestBuildNo As Integer = 0

        ParseDisplayVersion(latestVersion, latestMajerNo, latestMinorNo, latestRevisionNo, latestBuildNo)

        If (installedMajerNo < latestMajerNo OrElse (installedMajerNo = latestMajerNo AndAlso _
            (installedMinorNo < latestMinorNo OrElse (installedMinorNo = latestMinorNo AndAlso _
            (installedRevisionNo < latestRevisionNo OrElse (installedRevisionNo = latestRevisionNo AndAlso _
            installedBuildNo < latestBuildNo))))) _
        ) Then
            MyClass.UpdateUrl = New Uri(New Uri(MyClass.Url), "./" & fileName).AbsoluteUri
            MyClass.IsExistUpdate = True
            MyClass.NewestVersion = latestVersion
        End If
    End Sub

    Private Function GetInstalledVersion() As String

        Dim installedVersion As String = String.Empty
        Dim registryString As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall"

        Using regKey As RegistryKey = Registry.LocalMachine.OpenSubKey(registryString, False)

            If regKey IsNot Nothing Then

                For Each subKeyName As String In regKey.GetSubKeyNames()

                    Using appNameKey As RegistryKey = Registry.LocalMachine.OpenSubKey(registryString & "\" & subKeyName, False)

                        If appNameKey.GetValue("DisplayName") IsNot Nothing _
                        AndAlso 0 = String.Compare(appNameKey.GetValue("DisplayName").ToString(), "イッツ通販７", True) _
                        AndAlso appNameKey.GetValue("DisplayVersion") IsNot Nothing Then

                            installedVersion = appNameKey.GetValue("DisplayVersion").ToString()
                            Exit For
                        End If

                    End Using

                Next

            End If

        End Using

        Return installedVersion
    End Function

    ''' <summary>
    ''' Only a string of exactly four dot-separated parts is used; anything else leaves all four at
    ''' zero, and a non-numeric part makes Integer.Parse throw to the caller.
    ''' </summary>
    Private Sub ParseDisplayVersion(ByVal displayVersion As String, ByRef majerNo As Integer, ByRef minorNo As Integer, ByRef revisionNo As Integer, ByRef buildNo As Integer)

        majerNo = 0
        minorNo = 0
        revisionNo = 0
        buildNo = 0

        If String.IsNullOrEmpty(displayVersion) = False Then

            Dim versions As String() = displayVersion.Split(New Char() {"."c})

            If versions.Length = 4 Then

                majerNo = Integer.Parse(versions(0))
                minorNo = Integer.Parse(versions(1))
                revisionNo = Integer.Parse(versions(2))
                buildNo = Integer.Parse(versions(3))
            End If

        End If

    End Sub


#Region "IDisposable Support"
    Private disposedValue As Boolean ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' No resources are held, so disposing only records the flag.
        If Not Me.disposedValue Then

        End If
        Me.disposedValue = True
    End Sub

    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
