' Writes contact records to a file as a ContactXML document, one ContactXMLItem per
' ContactXmlRecord. Callers must go in order: OpenFile creates the writer, OutputHeader writes the
' XML declaration, DOCTYPE and opening root tag, WriteRecord is called once per record,
' OutputFooter closes the root, and CloseFile closes the file and copies the DTD next to it. Every
' writing method returns at once while the shared StreamWriter field is Nothing, so calls made
' before OpenFile or after CloseFile are silently dropped. WriteRecord decides which sections to
' emit from which record fields are non-empty, and the private Write_ helpers all append to that
' one writer.
Option Strict On
Option Explicit On

Imports System.Text
Imports Tortevex.Tsuhan.Common
Imports System.IO

Public Class ContactXml
    Implements IDisposable

    ''' <summary>
    ''' These constants only seed the instance fields below; the write-only properties replace the
    ''' values per instance before output starts.
    ''' </summary>
    Private Const XML_VERSION As String = "1.0"
    Private Const ENCODING_CHARSET As String = "Shift_JIS"
    Private Const DTD_FILENAME As String = "ContactXML_01_01_20020920.dtd"
    Private Const CONTACTXML_VERSION As String = "1.1"
    Private Const CONTACTXML_CREATER As String = "http://www.contactvendor.example/product/tsuhan7/"

    Private _xmlVersion As String = XML_VERSION
    Private _encoding As String = ENCODING_CHARSET
    Private _dtdFileName As String = DTD_FILENAME
    Private _contactXmlVersion As String = CONTACTXML_VERSION
    Private _creater As String = CONTACTXML_CREATER
    ''' <summary>
    ''' Both paths sit in the folder GetStartupPath returns. _dtdSrcFile is built from the initial
    ''' _dtdFileName when the object is created, so setting DTDFileName later changes the DOCTYPE
    ''' text and the copy target in CloseFile but not this source path.
    ''' </summary>
    Private _fileName As String = GetStartupPath() & "\temp.xml"
    Private _dtdSrcFile As String = GetStartupPath() & "\" & _dtdFileName

    ''' <summary>
    ''' XMLVersion, Encoding, DTDFileName and ContactXMLVersion store any value, Nothing included;
    ''' only Creater, FileName and DTD_SrcFile ignore null or empty input and keep their previous
    ''' value.
    ''' </summary>
    Public WriteOnly Property XMLVersion As String
        Set(value As String)
            _xmlVersion = value
        End Set
    End Property
    ''' <summary>
    ''' Only the encoding name in the XML declaration changes; the bytes are always written with the
    ''' encoding chosen in OpenFile, so the two must be kept in agreement by the caller.
    ''' </summary>
    Public WriteOnly Property Encoding As String
        Set(value As String)
            _encoding = value
        End Set
    End Property
    Public WriteOnly Property DTDFileName As String
        Set(value As String)
            _dtdFileName = value
        End Set
    End Property
    Public WriteOnly Property ContactXMLVersion As String
        Set(value As String)
            _contactXmlVersion = value
        End Set
    End Property
    Public WriteOnly Property Creater As String
        Set(value As String)
            If Not String.IsNullOrEmpty(value) Then _creater = value
        End Set
    End Property
    Public WriteOnly Property FileName As String
        Set(value As String)
            If Not String.IsNullOrEmpty(value) Then _fileName = value
        End Set
    End Property
    Public WriteOnly Property DTD_SrcFile As String
        Set(value As String)
            If Not String.IsNullOrEmpty(value) Then _dtdSrcFile = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the name currently used in the DOCTYPE and as the copied DTD's file name.
    ''' </summary>
    Public ReadOnly Property DTD_FILE As String
        Get
            Return _dtdFileName
        End Get
    End Property
    ''' <summary>
    ''' Nothing means no file is open; every public writing method checks this first.
    ''' </summary>
    Private sw As StreamWriter = Nothing

    ''' <summary>
    ''' Creates or overwrites (append is False) the file at _fileName, using the Encoding that
    ''' ShiftJis exposes.
    ''' </summary>
    Public Sub OpenFile()
        Dim sj = New ShiftJis()
        sw = New StreamWriter(_fileName, False, sj.Encoding)
    End Sub

    ''' <summary>
    ''' Does nothing if no file is open. After closing, the DTD is copied into the output file's
    ''' folder under _dtdFileName, overwriting any existing copy, so the relative SYSTEM reference
    ''' in the DOCTYPE resolves beside the XML; for an output of C:\out\a.xml the copy goes to
    ''' C:\out. If the source DTD is missing, File.Copy throws after the stream is already closed.
    ''' </summary>
    Public Sub CloseFile()
        If sw IsNot Nothing Then
            sw.Flush()
            sw.Close()
            sw = Nothing
            Dim fi As FileInfo = New FileInfo(_fileName)
            File.Copy(_dtdSrcFile, fi.DirectoryName & "\" & _dtdFileName, True)
        End If
    End Sub

    ''' <summary>
    ''' The root element is left open here and only closed by OutputFooter; the header values are
    ''' inserted as given, without EscapeXml.
    ''' </summary>
    Public Sub OutputHeader()
        If sw Is Nothing Then Return

        Dim writeString As New StringBuilder
        writeString.AppendFormat("<?xml version=""{0}"" encoding=""{1}""?>{2}", _xmlVersion, _encoding, vbCrLf)
        writeString.AppendFormat("<!DOCTYPE ContactXML SYSTEM ""{0}"">{1}", _dtdFileName, vbCrLf)
        writeString.AppendFormat("<ContactXML xmlns=""http://www.xmlns.org/2002/ContactXML"" version=""{0}"" creator=""{1}"">", _contactXmlVersion, _creater)

        sw.WriteLine(writeString.ToString)
    End Sub

    Public Sub OutputFooter()
        If sw Is Nothing Then Return

        sw.WriteLine("</ContactXML>")
    End Sub

    ''' <summary>
    ''' Each item is stamped with the local time in yyyy-MM-ddTHH:mm:ss form followed by a fixed
    ''' +09:00 suffix. Sections come out in a fixed order, each only when at least one of its fields
    ''' is non-empty; a record with every field empty yields an empty ContactXMLItem element.
    ''' </summary>
    Public Sub WriteRecord(ByRef cxr As ContactXmlRecord)
        If sw Is Nothing Then Return

        sw.WriteLine("<ContactXMLItem lastModifiedDate=""" & DateTime.Now.ToString("yyyy-MM-ddTHH:mm:ss") & "+09:00" & """>")

        If Not String.IsNullOrEmpty(cxr.Name) Then Write_Person(cxr)
        If Not String.IsNullOrEmpty(cxr.ZIP7) OrElse
           Not String.IsNullOrEmpty(cxr.Address) Then Write_Address(cxr)
        If Not String.IsNullOrEmpty(cxr.Company) OrElse
           Not String.IsNullOrEmpty(cxr.Department) Then Write_Occupation(cxr)
        If Not String.IsNullOrEmpty(cxr.Phone) OrElse
           Not String.IsNullOrEmpty(cxr.Fax) OrElse
           Not String.IsNullOrEmpty(cxr.Phone2) OrElse
           Not String.IsNullOrEmpty(cxr.Phone3) Then Write_Phone(cxr)
        If Not String.IsNullOrEmpty(cxr.EMail) OrElse
           Not String.IsNullOrEmpty(cxr.EMail2) OrElse
           Not String.IsNullOrEmpty(cxr.EMail3) OrElse
           Not String.IsNullOrEmpty(cxr.EMail4) OrElse
           Not String.IsNullOrEmpty(cxr.EMail5) Then Write_EMail(cxr)
        ' The extension block is gated on Name, the same test as the person block, so gender,
        ' birthday and customer number are dropped for records without a name.
        If Not String.IsNullOrEmpty(cxr.Name) Then Write_Extension(cxr)

        sw.WriteLine("</ContactXMLItem>")
    End Sub

    ''' <summary>
    ''' Ampersand is replaced first so that the entities produced by the later replacements are not
    ''' escaped again; for example "&lt;&amp;" becomes "&amp;lt;&amp;amp;". Null and empty input
    ''' come back unchanged, and concatenating a Nothing string in VB yields empty text.
    ''' </summary>
    Private Shared Function EscapeXml(value As String) As String
        If String.IsNullOrEmpty(value) Then Return value
        Return value.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;").Replace("""", "&quot;")
    End Function

    ''' <summary>
    ''' FullName and LastName are both filled from Name, each with a pronunciation attribute from
    ''' NameA only when NameA is non-empty.
    ''' </summary>
    Private Sub Write_Person(ByRef cxr As ContactXmlRecord)
        Dim writeString As New StringBuilder

        sw.WriteLine("<PersonName>")
        sw.WriteLine("<PersonNameItem xml:lang=""ja-JP"">")

        writeString.Append("<FullName")
        If Not String.IsNullOrEmpty(cxr.NameA) Then
            writeString.AppendFormat(" pronunciation=""{0}"">", EscapeXml(cxr.NameA))
        Else
            writeString.Append(">")
        End If
        writeString.AppendFormat("{0}</FullName>", EscapeXml(cxr.Name))
        sw.WriteLine(writeString.ToString)

        ' Clearing the builder lets it be reused for the second element without carrying the
        ' FullName text along.
        writeString.Length = 0
        writeString.Append("<LastName")
        If Not String.IsNullOrEmpty(cxr.NameA) Then
            writeString.AppendFormat(" pronunciation=""{0}"">", EscapeXml(cxr.NameA))
        Else
            writeString.Append(">")
        End If
        writeString.AppendFormat("{0}</LastName>", EscapeXml(cxr.Name))
        sw.WriteLine(writeString.ToString)

        sw.WriteLine("</PersonNameItem>")
        sw.WriteLine("</PersonName>")
    End Sub

    ''' <summary>
    ''' locationType is Office when the record has a company or department and Home otherwise;
    ''' AddressCode and FullAddress are always written, so one of them may be an empty element when
    ''' only the other field is set.
    ''' </summary>
    Private Sub Write_Address(ByRef cxr As ContactXmlRecord)
        Dim writeString As New StringBuilder

        sw.WriteLine("<Address>")
        writeString.Append("<AddressItem locationType=""")
        If Not String.IsNullOrEmpty(cxr.Company) OrElse
           Not String.IsNullOrEmpty(cxr.Department) Then
            writeString.Append("Office")
        Else
            writeString.Append("Home")
        End If
        writeString.Append(""">")
        sw.WriteLine(writeString.ToString)

        sw.WriteLine("<AddressCode codeDomain=""ZIP7"">" & EscapeXml(cxr.ZIP7) & "</AddressCode>")
        sw.WriteLine("<FullAddress xml:lang=""ja-JP"">" & EscapeXml(cxr.Address) & "</FullAddress>")
        sw.WriteLine("</AddressItem>")
        sw.WriteLine("</Address>")
    End Sub

    ''' <summary>
    ''' Only the non-empty children are written, but WriteRecord calls this only when at least one
    ''' of them exists.
    ''' </summary>
    Private Sub Write_Occupation(ByRef cxr As ContactXmlRecord)
        sw.WriteLine("<Occupation>")
        sw.WriteLine("<OccupationItem xml:lang=""ja-JP"">")
        If Not String.IsNullOrEmpty(cxr.Company) Then
            sw.WriteLine("<OrganizationName>" & EscapeXml(cxr.Company) & "</OrganizationName>")
        End If
        If Not String.IsNullOrEmpty(cxr.Department) Then
            sw.WriteLine("<Department>" & EscapeXml(cxr.Department) & "</Department>")
        End If
        sw.WriteLine("</OccupationItem>")
        sw.WriteLine("</Occupation>")
    End Sub

    ''' <summary>
    ''' The first phone and the fax take Official or Private by the same company-or-department rule
    ''' as the address; Phone2 and Phone3 are always Unknown in device and usage. Output order is
    ''' Phone, Phone2, Phone3, Fax, whatever order the fields were filled in.
    ''' </summary>
    Private Sub Write_Phone(ByRef cxr As ContactXmlRecord)
        Dim writeString As New StringBuilder

        sw.WriteLine("<Phone>")
        'Phone
        If Not String.IsNullOrEmpty(cxr.Phone) Then
            writeString.Append("<PhoneItem phoneDevice=""Phone"" usage=""")
            If Not String.IsNullOrEmpty(cxr.Company) OrElse
               Not String.IsNullOrEmpty(cxr.Department) Then
                writeString.Append("Official")
            Else
                writeString.Append("Private")
            End If
            writeString.AppendFormat(""">{0}</PhoneItem>", EscapeXml(cxr.Phone))
            sw.WriteLine(writeString.ToString)
        End If
        If Not String.IsNullOrEmpty(cxr.Phone2) Then
            ' The reset is needed because the builder may still hold the first phone's line.
            writeString.Length = 0
            writeString.Append("<PhoneItem phoneDevice=""Unknown"" usage=""Unknown""")
            writeString.AppendFormat(">{0}</PhoneItem>", EscapeXml(cxr.Phone2))
            sw.WriteLine(writeString.ToString)
        End If
        If Not String.IsNullOrEmpty(cxr.Phone3) Then
            writeString.Length = 0
            writeString.Append("<PhoneItem phoneDevice=""Unknown"" usage=""Unknown""")
            writeString.AppendFormat(">{0}</PhoneItem>", EscapeXml(cxr.Phone3))
            sw.WriteLine(writeString.ToString)
        End If

        'Fax
        If Not String.IsNullOrEmpty(cxr.Fax) Then
            writeString.Length = 0
            writeString.Append("<PhoneItem phoneDevice=""Fax"" usage=""")
            If Not String.IsNullOrEmpty(cxr.Company) OrElse
               Not String.IsNullOrEmpty(cxr.Department) Then
                writeString.Append("Official")
            Else
                writeString.Append("Private")
            End If
            writeString.AppendFormat(""">{0}</PhoneItem>", EscapeXml(cxr.Fax))
            sw.WriteLine(writeString.ToString)
        End If

        sw.WriteLine("</Phone>")
    End Sub

    ''' <summary>
    ''' Only the first address gets Official or Private from the company rule; EMail2 to EMail5 are
    ''' always marked Unknown, and each empty slot is simply skipped.
    ''' </summary>
    Private Sub Write_EMail(ByRef cxr As ContactXmlRecord)
        Dim writeString As New StringBuilder

        sw.WriteLine("<Email>")
        If Not String.IsNullOrEmpty(cxr.EMail) Then
            writeString.Append("<EmailItem emailDevice=""Unknown"" usage=""")
            If Not String.IsNullOrEmpty(cxr.Company) OrElse
               Not String.IsNullOrEmpty(cxr.Department) Then
                writeString.Append("Official")
            Else
                writeString.Append("Private")
            End If
            writeString.AppendFormat(""">{0}</EmailItem>", EscapeXml(cxr.EMail))
            sw.WriteLine(writeString.ToString)
        End If
        If Not String.IsNullOrEmpty(cxr.EMail2) Then
            writeString.Length = 0
            writeString.Append("<EmailItem emailDevice=""Unknown"" usage=""")
            writeString.Append("Unknown")
            writeString.AppendFormat(""">{0}</EmailItem>", EscapeXml(cxr.EMail2))
            sw.WriteLine(writeString.ToString)
        End If
        If Not String.IsNullOrEmpty(cxr.EMail3) Then
            writeString.Length = 0
            writeString.Append("<EmailItem emailDevice=""Unknown"" usage=""")
            writeString.Append("Unknown")
            writeString.AppendFormat(""">{0}</EmailItem>", EscapeXml(cxr.EMail3))
            sw.WriteLine(writeString.ToString)
        End If
        If Not String.IsNullOrEmpty(cxr.EMail4) Then
            writeString.Length = 0
            writeString.Append("<EmailItem emailDevice=""Unknown"" usage=""")
            writeString.Append("Unknown")
            writeString.AppendFormat(""">{0}</EmailItem>", EscapeXml(cxr.EMail4))
            sw.WriteLine(writeString.ToString)
        End If
        If Not String.IsNullOrEmpty(cxr.EMail5) Then
            writeString.Length = 0
            writeString.Append("<EmailItem emailDevice=""Unknown"" usage=""")
            writeString.Append("Unknown")
            writeString.AppendFormat(""">{0}</EmailItem>", EscapeXml(cxr.EMail5))
            sw.WriteLine(writeString.ToString)
        End If
        sw.WriteLine("</Email>")
    End Sub

    ''' <summary>
    ''' A fixed Suffix item is written for every record that reaches this method. Birthday is
    ''' written only when DateTime.TryParse accepts it under the current culture, then reformatted
    ''' as yyyy-MM-dd; null or unparseable text is skipped. A CustomerNo of zero counts as absent.
    ''' </summary>
    Private Sub Write_Extension(ByRef cxr As ContactXmlRecord)
        ' Nothing gives the DateTime default; TryParse overwrites it either way.
        Dim birthdayDateTime As DateTime = Nothing

        sw.WriteLine("<Extension>")
        sw.WriteLine("<ExtensionItem extensionType=""Common"" name=""Suffix"" xml:lang=""ja-JP"">様</ExtensionItem>")
        If Not String.IsNullOrEmpty(cxr.Gender) Then
            sw.WriteLine("<ExtensionItem extensionType=""Common"" name=""Gender"">" & EscapeXml(cxr.Gender) & "</ExtensionItem>")
        End If
        If DateTime.TryParse(cxr.Birthday, birthdayDateTime) Then
            sw.WriteLine("<ExtensionItem extensionType=""Common"" name=""Birthday"">" & birthdayDateTime.ToString("yyyy-MM-dd") & "</ExtensionItem>")
        End If
        If cxr.CustomerNo <> 0 Then
            sw.WriteLine("<ExtensionItem extensionType=""Extended"" name=""X-CustomerNo"">" & Format(cxr.CustomerNo) & "</ExtensionItem>")
        End If

        sw.WriteLine("</Extension>")
    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Closes the writer if still open; unlike CloseFile it does not copy the DTD, and the root
        ' element stays unclosed unless OutputFooter ran first.
        If Not Me.disposedValue Then
            If disposing Then
                If sw IsNot Nothing Then
                    sw.Close()
                    sw = Nothing
                End If
            End If
        End If
        ' Set even when disposing is False, so a later Dispose(True) skips closing the writer.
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
