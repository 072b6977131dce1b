''' <summary>Create XML on a workbook that validates clean: the e-filing XML, its passes and the log.</summary>
Public Class GenerateXmlTests
    Inherits MainFormSession

    ''' <summary>
    ''' The XML that Create XML writes for the sample, named from its PAN, form and year in the
    ''' company's folder.
    ''' </summary>
    Private ReadOnly strXmlPath As String = Path.Combine(ProgramFolder, "Sample Industries Limited", "AABCS1234K_29B_1617.xml")

    Public Sub New()
        MyBase.New(True)
        ' File.Delete does nothing when the file is absent. Deleting it here means XmlOfSample
        ' loads only what the current test wrote.
        File.Delete(strXmlPath)
    End Sub

    ''' <summary>Create XML on a copy of the sample; the XML file it writes.</summary>
    Private Function XmlOfSample(ByVal ParamArray changes() As Object) As XDocument
        Dim texts As List(Of String) = CreateXml(CopyOfSample(changes))
        ' Each helper call first asserts that the success message is the only message, then reads
        ' the written file.
        Assert.Equal({"XML file created: " & ProgramFolder & "\Sample Industries Limited\AABCS1234K_29B_1617.xml"}, texts)
        Return XDocument.Load(strXmlPath)
    End Function

    <Fact>
    Public Sub TheSampleGivesAValidXmlWithItsValuesAndALogLine()
        Dim xml As XDocument = XmlOfSample()

        Dim f29b As XElement = xml.Root.Element("F29B")
        Assert.Equal("AABCS1234K", f29b.Element("CompanyDetails").Element("PAN").Value)
        ' The incorporation date is written in year-month-day form.
        Assert.Equal("1998-06-15", f29b.Element("CompanyDetails").Element("DateOfIncorporation").Value)
        ' The amounts of the three items, in the order of the workbook's rows.
        Assert.Equal({"2300000", "250000", "50000"}, f29b.Element("BookProfit").Elements("BookProfitItem").Select(Function(x) x.Element("Amount").Value))
        Assert.Equal("462500", f29b.Element("BookProfit").Element("TaxPayable").Value)
        Assert.Equal("", File.ReadAllText(Path.Combine(ProgramFolder, "Error.txt")))

        ' Selecting TabPage2 shows the log. The first row's cells 1 to 4 hold the form, the
        ' company, the PAN and the year.
        frm.TabControl2.SelectedTab = frm.TabPage2
        Dim row As DataGridViewRow = frm.dgSummary.Rows(0)
        Assert.Equal({"29B", "Sample Industries Limited", "AABCS1234K", "2016-17"}, {row.Cells(1).Value, row.Cells(2).Value, row.Cells(3).Value, row.Cells(4).Value})
    End Sub

    <Fact>
    Public Sub TheOrderingPassPutsTheTaxAfterTheLastItem()
        Dim bookProfit As XElement = XmlOfSample().Root.Element("F29B").Element("BookProfit")

        ' The tax element must follow the last BookProfitItem, after TotalBookProfit and the
        ' items.
        Assert.Equal({"TotalBookProfit", "BookProfitItem", "BookProfitItem", "BookProfitItem", "TaxPayable"}, bookProfit.Elements().Select(Function(x) x.Name.LocalName))
    End Sub

    <Theory>
    <InlineData("Domestic", Nothing, "true", "")>
    <InlineData("Foreign", "Mauritius", Nothing, "Mauritius")>
    Public Sub TheNillablePassGivesAnEmptyCountryAsNil(ByVal strStatus As String, ByVal strCountry As String, ByVal strNil As String, ByVal strValue As String)
        Dim details As XElement = XmlOfSample("PartA!B5", strStatus, "PartA!B7", strCountry).Root.Element("F29B").Element("CompanyDetails")

        ' Assert.Single requires exactly one CountryOfResidence in both cases, whether or not it
        ' is empty.
        Dim country As XElement = Assert.Single(details.Elements("CountryOfResidence"))
        ' The explicit String conversion of a missing XAttribute gives Nothing. So the Foreign
        ' case passes only when no xsi:nil attribute is written, and the Domestic case only when
        ' it reads "true".
        Assert.Equal(strNil, CType(country.Attribute(XNamespace.Get("http://www.w3.org/2001/XMLSchema-instance") + "nil"), String))
        Assert.Equal(strValue, country.Value)
    End Sub

    <Fact>
    Public Sub TheDuplicateElementPassGivesTheVerificationItsFiledNames()
        Dim verification As XElement = XmlOfSample().Root.Element("F29B").Element("Verification")

        ' The Verification children must come out as Place then Date, in that order.
        Assert.Equal({"Place", "Date"}, verification.Elements().Select(Function(x) x.Name.LocalName))
        Assert.Equal("Pune", verification.Element("Place").Value)
    End Sub

    <Fact>
    Public Sub ValidateXmlRefusesAFileThatBreaksTheSchema()
        Dim texts As List(Of String)
        ' With every NillableElements2 row deleted, the empty country is not written as nil, and
        ' schema validation reports it in Error.txt.
        Using New RulesChange("DELETE FROM NillableElements2")
            texts = CreateXml(CopyOfSample())
        End Using

        Assert.Contains("Error found in XML File. Do you want to open the error File?", texts)
        Assert.Contains("CountryOfResidence", File.ReadAllText(Path.Combine(ProgramFolder, "Error.txt")))
    End Sub

    ''' <summary>A first schedule, or a nillable element's anchor, that the written file lacks.</summary>
    <Theory>
    <InlineData("INSERT INTO Schedules VALUES (0, 'Missing')")>
    <InlineData("INSERT INTO NillableElements2 VALUES (2, '<BookProfit>', '<Missing>', '<Other>', '<Other />')")>
    Public Sub ARuleForAnElementTheFileLacksIsPassedOver(ByVal strSql As String)
        Dim bookProfit As XElement
        Using New RulesChange(strSql)
            bookProfit = XmlOfSample().Root.Element("F29B").Element("BookProfit")
        End Using

        Assert.Equal({"TotalBookProfit", "BookProfitItem", "BookProfitItem", "BookProfitItem", "TaxPayable"}, bookProfit.Elements().Select(Function(x) x.Name.LocalName))
    End Sub

    <Fact>
    Public Sub ALastListedScheduleBeforeTheEndOfTheFileEndsTheOrdering()
        Dim texts As List(Of String)
        ' Schedule 3 and every XMLOrdering1 row are removed inside the Using block, so only this
        ' run is built without them.
        Using New RulesChange("DELETE FROM Schedules WHERE SrNo = 3", "DELETE FROM XMLOrdering1")
            texts = CreateXml(CopyOfSample())
        End Using

        ' Verification is then in no schedule, so the schema finds it missing.
        Assert.Contains("Error found in XML File. Do you want to open the error File?", texts)
        ' The schema error written to Error.txt names Verification.
        Assert.Contains("Verification", File.ReadAllText(Path.Combine(ProgramFolder, "Error.txt")))
    End Sub
End Class
