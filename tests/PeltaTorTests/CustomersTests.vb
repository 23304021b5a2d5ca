Imports System.IO
Imports System.Xml
Imports PeltaTor
Imports Xunit

Public Class CustomersTests

    ''' <summary>
    ''' CustomerContactExport (XML, 筆王): ContactXml writes one item per customer in Shift_JIS, and
    ''' CloseFile puts the DTD the DOCTYPE names beside the file, so the file validates.
    ''' </summary>
    <Fact>
    Public Sub GreetingCardXmlHoldsTwoCustomersAndValidates()
        ' A private folder, since CloseFile places the DTD beside the XML, and the whole folder is
        ' deleted at the end.
        Dim dir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Dim xmlFile As String = Path.Combine(dir, "customer.xml")

        ' The calls run in this order: OpenFile, OutputHeader, one WriteRecord per customer,
        ' OutputFooter, CloseFile. Using then disposes the writer.
        Using contactFile As New ContactXml()
            contactFile.FileName = xmlFile
            ' The DOCTYPE names this file, and CloseFile copies it from DTD_SrcFile into the XML's
            ' folder.
            contactFile.DTDFileName = "ContactXML_01_01a_20030312.dtd"
            ' The program passes its own folder; under the test runner that is a shadow copy, so
            ' the DTD shipped beside the program is taken from the test's folder.
            contactFile.DTD_SrcFile = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ContactXML_01_01a_20030312.dtd")
            ' Becomes the root element's version attribute, which is checked after loading.
            contactFile.ContactXMLVersion = "1.1a"
            contactFile.OpenFile()
            contactFile.OutputHeader()

            Dim record As New ContactXmlRecord()
            record.CustomerNo = 12
            record.Company = "山田商事"
            record.Department = "営業部"
            record.Name = "山田 太郎"
            record.NameA = "ヤマダ タロウ"
            record.ZIP7 = "1000005"
            ' The line break inside the address must be removed in FullAddress, as the check on
            ' the first item expects.
            record.Address = "東京都千代田区丸の内1-1" & vbCrLf & "ビル3F"
            record.Phone = "03-1234-5678"
            record.Fax = "03-1234-5679"
            record.EMail = "taro@example.com"
            ' Given with slashes, and expected back in the Birthday extension as hyphenated
            ' year-month-day.
            record.Birthday = "1970/04/01"
            record.Gender = "Male"
            contactFile.WriteRecord(record)

            ' The window reuses one record and sets every field for each row.
            record.CustomerNo = 13
            ' Empty strings mark absent fields. No company gives a Home address, Private phones
            ' and no Occupation, while an empty e-mail or birthday leaves out its element.
            record.Company = String.Empty
            record.Department = String.Empty
            record.Name = "鈴木 花子"
            record.NameA = String.Empty
            record.ZIP7 = "2630023"
            record.Address = "千葉市稲毛区緑町3丁目30-8"
            record.Phone = "043-111-2222"
            record.Fax = String.Empty
            record.EMail = String.Empty
            record.Birthday = String.Empty
            record.Gender = "Female"
            contactFile.WriteRecord(record)

            contactFile.OutputFooter()
            contactFile.CloseFile()
        End Using

        ' The relative DOCTYPE reference resolves only if CloseFile put the DTD beside the XML
        ' file.
        Assert.True(File.Exists(Path.Combine(dir, "ContactXML_01_01a_20030312.dtd")))

        Dim settings As New XmlReaderSettings()
        ' DTD parsing and validation are on, and XmlUrlResolver lets the reader load the DTD from
        ' disk, so Load throws if the written file breaks the DTD.
        settings.DtdProcessing = DtdProcessing.Parse
        settings.ValidationType = ValidationType.DTD
        settings.XmlResolver = New XmlUrlResolver()
        Dim doc As New XmlDocument()
        Using reader As XmlReader = XmlReader.Create(xmlFile, settings)
            doc.Load(reader)
        End Using

        Dim ns As New XmlNamespaceManager(doc.NameTable)
        ' Every element is in the ContactXML namespace, so each XPath step needs the c prefix.
        ns.AddNamespace("c", "http://www.xmlns.org/2002/ContactXML")
        Assert.Equal("1.1a", doc.DocumentElement.GetAttribute("version"))
        Dim items As XmlNodeList = doc.SelectNodes("/c:ContactXML/c:ContactXMLItem", ns)
        Assert.Equal(2, items.Count)

        ' A customer with a company is an office contact.
        Dim first As XmlNode = items(0)
        Assert.Equal("山田 太郎", first.SelectSingleNode("c:PersonName/c:PersonNameItem/c:FullName", ns).InnerText)
        Assert.Equal("ヤマダ タロウ", first.SelectSingleNode("c:PersonName/c:PersonNameItem/c:FullName/@pronunciation", ns).Value)
        Assert.Equal("Office", first.SelectSingleNode("c:Address/c:AddressItem/@locationType", ns).Value)
        Assert.Equal("東京都千代田区丸の内1-1ビル3F", first.SelectSingleNode("c:Address/c:AddressItem/c:FullAddress", ns).InnerText)
        Assert.Equal("山田商事", first.SelectSingleNode("c:Occupation/c:OccupationItem/c:OrganizationName", ns).InnerText)
        ' The office contact's fax is marked Official, while the home contact's phone below is
        ' Private.
        Assert.Equal("Official", first.SelectSingleNode("c:Phone/c:PhoneItem[@phoneDevice='Fax']/@usage", ns).Value)
        Assert.Equal("1970-04-01", first.SelectSingleNode("c:Extension/c:ExtensionItem[@name='Birthday']", ns).InnerText)
        Assert.Equal("12", first.SelectSingleNode("c:Extension/c:ExtensionItem[@name='X-CustomerNo']", ns).InnerText)

        ' Without a company: a home contact, no occupation, no e-mail and no birthday.
        Dim second As XmlNode = items(1)
        Assert.Equal("Home", second.SelectSingleNode("c:Address/c:AddressItem/@locationType", ns).Value)
        Assert.Null(second.SelectSingleNode("c:Occupation", ns))
        Assert.Null(second.SelectSingleNode("c:Email", ns))
        Assert.Equal("Private", second.SelectSingleNode("c:Phone/c:PhoneItem/@usage", ns).Value)
        Assert.Null(second.SelectSingleNode("c:Extension/c:ExtensionItem[@name='Birthday']", ns))
        Assert.Equal("Female", second.SelectSingleNode("c:Extension/c:ExtensionItem[@name='Gender']", ns).InnerText)

        ' Removes the XML and the copied DTD together. If an assertion fails first, the folder is
        ' left behind.
        Directory.Delete(dir, True)
    End Sub

End Class
