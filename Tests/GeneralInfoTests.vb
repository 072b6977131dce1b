''' <summary>Create XML on frmGeneralInfo, the older single-window main form.</summary>
Public Class GeneralInfoTests
    Implements IDisposable

    Private ReadOnly frm As frmGeneralInfo

    Public Sub New()
        ' frmGeneralInfo is set up here without MainFormSession. blnDemoVersion is set from
        ' CheckLicenseKey before the form is created.
        Environment.CurrentDirectory = ProgramFolder
        CommonModule.strAppPath = ProgramFolder
        CommonModule.blnDemoVersion = Not CommonModule.CheckLicenseKey()
        frm = New frmGeneralInfo()
        frm.Show()
        ' The accept click comes before the year, the form and the city, the same choices
        ' MainFormSession makes on frmMainForm.
        Click(frm.btnAccept)
        Choose(frm.cmbAY, "2016-17")
        Choose(frm.cmbFormNo, "29B")
        frm.txtCity.Text = "Pune"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        frm.Hide()
        frm.Dispose()
    End Sub

    Private Function CreateXml(ByVal strPath As String) As List(Of String)
        frm.txtExcelFilePath.Text = strPath
        CommonModule.strExcelPath = strPath
        ' Unlike MainFormSession.CreateXml, no tab is selected first. Any question is answered No,
        ' and the message texts are returned.
        Return Answering(Sub() Click(frm.btnCreateXML), DialogResult.No)
    End Function

    <Fact>
    Public Sub TheSampleGivesAValidXmlWithItsValues()
        Dim strXml As String = Path.Combine(ProgramFolder, "Sample Industries Limited", "AABCS1234K_29B_1617.xml")
        ' Deleting the file first means the load below can only read what this run wrote.
        File.Delete(strXml)

        Assert.Equal({"XML file created: " & ProgramFolder & "\Sample Industries Limited\AABCS1234K_29B_1617.xml"}, CreateXml(CopyOfSample()))

        Dim f29b As XElement = XDocument.Load(strXml).Root.Element("F29B")
        Assert.Equal("Sample Industries Limited", f29b.Element("CompanyDetails").Element("CompanyName").Value)
        ' The sample's three detail rows become three BookProfitItem elements.
        Assert.Equal(3, f29b.Element("BookProfit").Elements("BookProfitItem").Count())
        Assert.Equal("Pune", f29b.Element("Verification").Element("Place").Value)
        ' An empty Error.txt means the written XML raised no schema errors.
        Assert.Equal("", File.ReadAllText(Path.Combine(ProgramFolder, "Error.txt")))
    End Sub

    <Fact>
    Public Sub AWorkbookWithAnErrorIsMarked()
        Dim strPath As String = CopyOfSample("PartA!B2", "AB12")

        Assert.Contains(CreateXml(strPath), Function(t) t.StartsWith("Errors were found"))

        Dim wb = Open(strPath)
        Assert.Contains("valid PAN", CommentAt(wb, "PartA!B2"))
        Assert.Equal("1", ErrorSummary(wb)("PartA"))
    End Sub

    <Fact>
    Public Sub ADetailSheetWithLastRowIsScannedToItsLastRowOnly()
        Dim strPath As String = CopyOfSample("BookProfit!C7", "many")

        Using New RulesChange("UPDATE SheetNames SET LastRow = 2 WHERE SheetName = 'BookProfit'")
            ' LastRow = 2 keeps the bad C7 out of the scan, so no error report appears and the
            ' workbook stays unmarked.
            Assert.DoesNotContain(CreateXml(strPath), Function(t) t.StartsWith("Errors were found"))
        End Using

        Assert.Null(ErrorSummary(Open(strPath)))
    End Sub

    <Fact>
    Public Sub AnEmptyCellOfASplitColumnIsMarkedAsMandatory()
        ' Nothing empties B6.
        Dim strPath As String = CopyOfSample("BookProfit!B6", Nothing)

        ' With SplitData '-~1' on rule 10, the empty split cell is reported as mandatory in D6, as
        ' column 2.
        Using New RulesChange("UPDATE eFilingMaster SET SplitData = '-~1' WHERE SrNo = 10")
            Assert.Contains(CreateXml(strPath), Function(t) t.StartsWith("Errors were found"))
        End Using

        Assert.StartsWith("Column No. 2 : Mandatory : Yes.", TextAt(Open(strPath), "BookProfit!D6"))
    End Sub
End Class
