''' <summary>Create XML on frmMainForm: the validation of a filled 29B workbook.</summary>
Public Class CreateXmlTests
    Inherits MainFormSession

    Public Sub New()
        ' Passing True makes the base constructor choose year 2016-17 and form 29B and enter the
        ' city Pune, so each test here starts where Create XML can run.
        MyBase.New(True)
    End Sub

    <Fact>
    Public Sub TheSampleValidatesClean()
        ' An unaltered copy of the sample. No cell should fail, and no error summary should be
        ' left in the saved workbook.
        Dim strPath As String = CopyOfSample()

        Dim texts As List(Of String) = CreateXml(strPath)

        ' The test checks both the message texts and the workbook as saved. ErrorSummary returning
        ' Nothing is how the other tests also recognise a workbook with no error marks.
        Assert.DoesNotContain(texts, Function(t) t.Contains("Errors were found"))
        Assert.Null(ErrorSummary(Open(strPath)))
    End Sub

    ''' <summary>
    ''' Each case puts one bad value into a fixed cell and names the cell that must carry the
    ''' comment. In the second case B5 is changed to "Foreign" but the mark is expected on B7, the
    ''' country of residence cell.
    ''' </summary>
    <Theory>
    <InlineData("PartA!B2", "AB12", "PartA!B2", "valid PAN")>
    <InlineData("PartA!B5", "Foreign", "PartA!B7", "country of residence")>
    <InlineData("PartA!B9", 1000.0, "PartA!B9", "18.5 %")>
    Public Sub AFixedCellThatFailsIsMarkedWithItsError(ByVal strCell As String, ByVal value As Object, ByVal strMarked As String, ByVal strError As String)
        ' CopyOfSample takes cell and value pairs, here one pair.
        Dim strPath As String = CopyOfSample(strCell, value)

        Dim texts As List(Of String) = CreateXml(strPath)

        Assert.Contains(texts, Function(t) t.StartsWith("Errors were found"))
        Dim wb = Open(strPath)
        ' The marked cell's comment must contain the rule's message. The summary holds the error
        ' count per sheet as text, so one error on PartA reads "1".
        Assert.Contains(strError, CommentAt(wb, strMarked))
        Assert.Equal("1", ErrorSummary(wb)("PartA"))
    End Sub

    <Fact>
    Public Sub ABadDetailRowIsDescribedBesideIt()
        ' Two cell and value pairs in one call. Rows 6 and 7 of BookProfit each get one bad value,
        ' and row 5 keeps the sample's value.
        Dim strPath As String = CopyOfSample("BookProfit!C6", "many", "BookProfit!B7", "Other")

        CreateXml(strPath)

        Dim wb = Open(strPath)
        ' A detail row's description goes into column D of its own row, prefixed with the number
        ' of the failing column: C6 fails as column 3 and B7 as column 2.
        Assert.StartsWith("Column No. 3 : ", TextAt(wb, "BookProfit!D6"))
        Assert.StartsWith("Column No. 2 : ", TextAt(wb, "BookProfit!D7"))
        ' The untouched row 5 gets no description, and the two bad rows make the BookProfit count
        ' "2".
        Assert.Equal("", TextAt(wb, "BookProfit!D5"))
        Assert.Equal("2", ErrorSummary(wb)("BookProfit"))
    End Sub

    <Fact>
    Public Sub ACorrectedWorkbookHasItsErrorMarksRemoved()
        Dim strPath As String = CopyOfSample("PartA!B2", "AB12")
        CreateXml(strPath)
        ' After the first run has marked B2, B2 is given a well-formed PAN and the workbook is run
        ' again. The second run must take away the comment, the colour and the summary left by the
        ' first.
        Change(strPath, Sub(wb) CellAt(wb, "PartA!B2").SetCellValue("AABCS1234K"))

        Assert.DoesNotContain(CreateXml(strPath), Function(t) t.StartsWith("Errors were found"))

        Dim wbResult = Open(strPath)
        Assert.Null(ErrorSummary(wbResult))
        Assert.Equal("", CommentAt(wbResult, "PartA!B2"))
        ' FillForegroundColor is compared as an Integer against 31 (24 + 7), the fill this test
        ' expects once the error mark is gone.
        Assert.Equal(24 + 7, CInt(CellAt(wbResult, "PartA!B2").CellStyle.FillForegroundColor))
    End Sub

    <Fact>
    Public Sub ADetailRowWhoseResetIsPutOffIsResetWhenItComesFirst()
        Dim strPath As String = CopyOfSample("BookProfit!C6", "many")

        ' Rule 11 gets OrderNo 0 and Field1 'ResetExcelSkip', so the rule whose reset is put off
        ' comes first. The first run, the correction and the second run all happen inside the
        ' Using block, so both runs see the changed rule.
        Using New RulesChange("UPDATE eFilingMaster SET OrderNo = 0, Field1 = 'ResetExcelSkip' WHERE SrNo = 11")
            CreateXml(strPath)
            Change(strPath, Sub(wb) CellAt(wb, "BookProfit!C6").SetCellValue(1000.0))
            CreateXml(strPath)
        End Using

        Dim wbResult = Open(strPath)
        Assert.Null(ErrorSummary(wbResult))
        ' The D6 description written by the first run must be gone after the second run.
        Assert.Equal("", TextAt(wbResult, "BookProfit!D6"))
    End Sub

    <Fact>
    Public Sub AWorkbookOfAnotherYearIsRefused()
        ' B4 is given a year other than the chosen 2016-17; the refusal names both years.
        Dim strPath As String = CopyOfSample("PartA!B4", "2015-16")

        Dim texts As List(Of String) = CreateXml(strPath)

        ' The refusal is the only message, and ErrorSummary staying Nothing shows the workbook was
        ' not marked.
        Assert.Equal({"Selected Excel File is not of Assessment Year i.e. 2016-17. Please Select valid excel file or Select Assessment year as 2015-16."}, texts)
        Assert.Null(ErrorSummary(Open(strPath)))
    End Sub

    <Fact>
    Public Sub ADetailSheetWithLastRowIsScannedToItsLastRowOnly()
        ' The bad value is in row 7, which a full scan of BookProfit would report.
        Dim strPath As String = CopyOfSample("BookProfit!C7", "many")

        ' With LastRow = 2 for BookProfit, the run writes XML despite the bad C7. The file then
        ' holds two BookProfitItem elements, where the unchanged sample gives three.
        Using New RulesChange("UPDATE SheetNames SET LastRow = 2 WHERE SheetName = 'BookProfit'")
            ' The file is named from the PAN, the form number and the year, in a folder named
            ' after the company.
            Assert.Equal({"XML file created: " & ProgramFolder & "\Sample Industries Limited\AABCS1234K_29B_1617.xml"}, CreateXml(strPath))
        End Using

        Dim bookProfit As XElement = XDocument.Load(Path.Combine(ProgramFolder, "Sample Industries Limited", "AABCS1234K_29B_1617.xml")).Root.Element("F29B").Element("BookProfit")
        Assert.Equal(2, bookProfit.Elements("BookProfitItem").Count())
    End Sub

    <Fact>
    Public Sub ADoubleWithARangeThatIsNoNumberIsMarked()
        ' "-" cannot be read as a number.
        Dim strPath As String = CopyOfSample("PartA!B9", "-")

        ' Rule 8 becomes a Double with only a minimum. With EvaluateFormula emptied, the comment
        ' on B9 can only come from the Double check.
        Using New RulesChange("UPDATE eFilingMaster SET Validation = 'Double', MinVal = '0', MaxVal = NULL WHERE SrNo = 8", "DELETE FROM EvaluateFormula")
            Assert.Contains(CreateXml(strPath), Function(t) t.StartsWith("Errors were found"))
        End Using

        Assert.Contains("Enter numeric value.", CommentAt(Open(strPath), "PartA!B9"))
    End Sub

    ''' <summary>A rule that gates on an empty cell, or on a cell holding a date, and then finds the
    ''' country of residence empty.</summary>
    <Theory>
    <InlineData("7", "=""""")>
    <InlineData("6", "A")>
    Public Sub ASpecialRuleOnAnEmptyOrDateCellMarksTheEmptyLookupCell(ByVal strRow As String, ByVal strCondition As String)
        ' The rule is inserted only around the run. The sample itself has no error, so any comment
        ' on B7 comes from the inserted rule.
        Dim strPath As String = CopyOfSample()

        ' The gate is PartA row strRow, column 2, and the checked cell is PartA row 7, column 2
        ' (B7). The doubled quotes reach the SQL as '=""', so the second case gates row 7 on being
        ' empty and the first gates row 6 on "A".
        Using New RulesChange("INSERT INTO SpecialValidation VALUES (2, 'PartA', '" & strRow & "', '2', 'PartA', '7', '2', '" & strCondition & "', '=""""', '', 'Enter the country.')")
            CreateXml(strPath)
        End Using

        Assert.Contains("Enter the country.", CommentAt(Open(strPath), "PartA!B7"))
    End Sub

    <Fact>
    Public Sub ASheetOfTwentySixColumnsIsMarkedInColumnAAAndTheMarksGoOnceCorrected()
        Dim strPath As String = CopyOfSample()
        ' A sheet of exactly 26 filled columns, A to Z, with headings in row 1, names in row 4,
        ' and one data value in A5.
        Change(strPath, Sub(wb)
                            Dim sheet = wb.CreateSheet("Wide")
                            Dim heading = sheet.CreateRow(0)
                            Dim names = sheet.CreateRow(3)
                            For c As Integer = 0 To 25
                                heading.CreateCell(c).SetCellValue("Heading " & c)
                                names.CreateCell(c).SetCellValue("Column " & c)
                            Next
                            ' "too long" has 8 characters, more than the MaxVal of 3 given to
                            ' column 1 by the inserted rule.
                            sheet.CreateRow(4).CreateCell(0).SetCellValue("too long")
                        End Sub)

        Using New RulesChange("INSERT INTO SheetNames VALUES ('Wide', NULL, 26, 'V', 1, 5, 26, NULL)",
                              "INSERT INTO eFilingMaster (SrNo, OrderNo, ParentName, ElementName, SheetName, Row, Col, StartRow, Validation, Mandatory, MaxVal, RepeatSequence) VALUES (30, 30, 'WideItem', 'W1', 'Wide', 'Details', '1', 5, 'String', 'False', '3', 1)")
            CreateXml(strPath)
            ' The description goes one column past the last filled column; after Z that is AA, so
            ' the column letter must carry to two letters.
            Assert.StartsWith("Column No. 1 : ", TextAt(Open(strPath), "Wide!AA5"))

            ' A bad PAN keeps the second run from writing XML for a sheet that the schema lacks.
            Change(strPath, Sub(wb)
                                ' "ok" has two characters, within the MaxVal of 3, so Wide has no
                                ' error on the second run.
                                CellAt(wb, "Wide!A5").SetCellValue("ok")
                                CellAt(wb, "PartA!B2").SetCellValue("AB12")
                            End Sub)
            CreateXml(strPath)
        End Using

        Dim wbResult = Open(strPath)
        ' Only PartA is left in the summary, so both Wide's entry and its AA5 description were
        ' cleared by the second run.
        Assert.Equal({"PartA"}, ErrorSummary(wbResult).Keys)
        Assert.Equal("", TextAt(wbResult, "Wide!AA5"))
    End Sub

    <Fact>
    Public Sub CreateXmlWithNoFileChosenIsRefused()
        ' An empty path gets the refusal as its only message.
        Assert.Equal({"Please select the Excel file."}, CreateXml(""))
    End Sub
End Class

''' <summary>The six EvaluateFormula rules of a sheet "18", which ExecuteFormula runs as one set.</summary>
Public Class Sheet18Tests
    Inherits MainFormSession

    Private ReadOnly rules As New RulesChange(
        "INSERT INTO SheetNames VALUES ('18', NULL, 6, 'V', 1, 5, 6, NULL)",
        "INSERT INTO eFilingMaster (SrNo, OrderNo, ParentName, ElementName, SheetName, Row, Col, StartRow, Validation, Mandatory, RepeatSequence) VALUES " &
        "(21, 21, 'Sheet18', 'C1', '18', 'Details', '1', 5, 'String', 'False', 1), (22, 22, 'Sheet18', 'C2', '18', 'Details', '2', 5, 'String', 'False', 1), " &
        "(23, 23, 'Sheet18', 'C3', '18', 'Details', '3', 5, 'String', 'False', 1), (24, 24, 'Sheet18', 'C4', '18', 'Details', '4', 5, 'String', 'False', 1), " &
        "(25, 25, 'Sheet18', 'C5', '18', 'Details', '5', 5, 'String', 'False', 1), (26, 26, 'Sheet18', 'C6', '18', 'Details', '6', 5, 'String', 'False', 1)",
        "UPDATE EvaluateFormula SET SrNo = 8",
        "INSERT INTO EvaluateFormula VALUES " &
        "(2, '18', '''18''!A@Row=""""', '@Row', 5, '1', 'TRUE', 'Column 1 is empty.', '18'), (3, '18', '''18''!B@Row=""""', '@Row', 5, '2', 'TRUE', 'Column 2 is empty.', '18'), " &
        "(4, '18', '''18''!C@Row=""""', '@Row', 5, '3', 'TRUE', 'Column 3 is empty.', '18'), (5, '18', '''18''!D@Row=""""', '@Row', 5, '4', 'TRUE', 'Column 4 is empty.', '18'), " &
        "(6, '18', '''18''!E@Row=""""', '@Row', 5, '5', 'TRUE', 'Column 5 is empty.', '18'), (7, '18', '''18''!F@Row=""""', '@Row', 5, '6', 'TRUE', 'Column 6 is empty.', '18')")

    Public Sub New()
        MyBase.New(True)
    End Sub

    ''' <summary>
    ''' The form is disposed first and the rule change after it, the reverse of the order in which
    ''' they were made.
    ''' </summary>
    Public Overrides Sub Dispose()
        MyBase.Dispose()
        rules.Dispose()
    End Sub

    ''' <summary>A copy of the sample with a sheet "18" of two rows, the first without column 2.</summary>
    Private Function SampleWithSheet18(ByVal ParamArray changes() As Object) As String
        ' The cell changes are applied before sheet "18" is added, so ParamArray pairs can only
        ' name the sample's own sheets.
        Dim strPath As String = CopyOfSample(changes)
        Change(strPath, Sub(wb)
                            Dim sheet = wb.CreateSheet("18")
                            sheet.CreateRow(0).CreateCell(0).SetCellValue("Sheet 18")
                            ' Rows and columns are zero-based. Rows 4 and 5 are Excel rows 5 and
                            ' 6, matching StartRow 5, and columns 0 to 5 are A to F.
                            For r As Integer = 4 To 5
                                Dim row = sheet.CreateRow(r)
                                For c As Integer = 0 To 5
                                    ' Skipping r = 4, c = 1 leaves B5 empty, so only the second
                                    ' rule fails, and only on row 5.
                                    If Not (r = 4 And c = 1) Then row.CreateCell(c).SetCellValue("v" & c)
                                Next
                            Next
                        End Sub)
        Return strPath
    End Function

    <Fact>
    Public Sub ARowWithAnEmptyColumnFailsTheRuleOfThatColumn()
        Dim strPath As String = SampleWithSheet18()

        CreateXml(strPath)

        Dim wbResult = Open(strPath)
        ' With six columns, the description goes into G, the seventh. The complete row 6 gets
        ' none, and the sheet counts one error.
        Assert.Equal("Column No. 2 : Column 2 is empty.", TextAt(wbResult, "18!G5"))
        Assert.Equal("", TextAt(wbResult, "18!G6"))
        Assert.Equal("1", ErrorSummary(wbResult)("18"))
    End Sub
    <Fact>
    Public Sub ARuleAfterTheSheet18RulesStillRuns()
        ' 1000 in B9 is the value that fails with the "18.5 %" message. That check must still run
        ' after the six sheet "18" rules.
        Dim strPath As String = SampleWithSheet18("PartA!B9", 1000.0)

        CreateXml(strPath)

        Assert.Contains("18.5 %", CommentAt(Open(strPath), "PartA!B9"))
    End Sub
End Class
