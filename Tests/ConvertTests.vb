''' <summary>The XML to Excel and Excel to Excel tabs of frmMainForm.</summary>
Public Class ConvertTests
    Inherits MainFormSession

    ''' <summary>
    ''' Only the True passed to MainFormSession differs between sessions here.
    ''' </summary>
    Public Sub New()
        MyBase.New(True)
    End Sub

    ''' <summary>Opens the tab, then clicks the button on it.</summary>
    Private Sub ClickOnTab(ByVal tab As TabPage, ByVal btn As Button)
        frm.TabControl2.SelectedTab = tab
        Click(btn)
    End Sub

    <Fact>
    Public Sub TheXmlOfTheSampleTurnsBackIntoAWorkbookThatValidatesClean()
        ' The sample workbook is converted first. A copy of the resulting XML under a fresh
        ' temporary name is then used, because the workbook is created beside the chosen XML and
        ' so stays out of the program folder.
        CreateXml(CopyOfSample())
        ' The "N" format gives 32 hex digits without hyphens, so each run uses a file name no
        ' other run shares.
        Dim strXml As String = Path.Combine(Path.GetTempPath(), "efa-" & Guid.NewGuid().ToString("N") & ".xml")
        File.Copy(Path.Combine(ProgramFolder, "Sample Industries Limited", "AABCS1234K_29B_1617.xml"), strXml)
        ' The path is set both in the text box and in CommonModule.strXMLPath, so both hold the
        ' temporary copy when the button runs.
        frm.txtXMLFilePath.Text = strXml
        CommonModule.strXMLPath = strXml

        Dim texts As List(Of String) = Answering(Sub() ClickOnTab(frm.TabPage7, frm.btnCreateExcel))

        ' The workbook takes the XML's path with only the extension changed, so "efa-….xml" gives
        ' "efa-….xls".
        Dim strWorkbook As String = Path.ChangeExtension(strXml, ".xls")
        Assert.Equal({"Excel file created: " & strWorkbook}, texts)
        Dim wb = Open(strWorkbook)
        ' B6 is left out of this list because it is checked as a date below, and B7 is expected to
        ' be empty text.
        Assert.Equal({"AABCS1234K", "Sample Industries Limited", "2016-17", "Domestic", "", "2500000", "462500"},
                     {TextAt(wb, "PartA!B2"), TextAt(wb, "PartA!B3"), TextAt(wb, "PartA!B4"), TextAt(wb, "PartA!B5"), TextAt(wb, "PartA!B7"), TextAt(wb, "PartA!B8"), TextAt(wb, "PartA!B9")})
        Assert.Equal(New Date(1998, 6, 15), CellAt(wb, "PartA!B6").DateCellValue.Value)
        Assert.Equal({"Amount withdrawn from reserves", "Deduction", "50000"}, {TextAt(wb, "BookProfit!A7"), TextAt(wb, "BookProfit!B7"), TextAt(wb, "BookProfit!C7")})
        ' Converting the new workbook back writes the XML under the program folder, not beside the
        ' workbook, with the same name as the sample.
        Assert.Equal({"XML file created: " & ProgramFolder & "\Sample Industries Limited\AABCS1234K_29B_1617.xml"}, CreateXml(strWorkbook))
    End Sub

    <Fact>
    Public Sub CreateExcelWithNoXmlChosenIsRefused()
        frm.txtXMLFilePath.Text = ""

        ' With an empty path, the refusal is the only text and no file is expected.
        Assert.Equal({"Please select the XML file."}, Answering(Sub() ClickOnTab(frm.TabPage7, frm.btnCreateExcel)))
    End Sub

    ''' <summary>A 2015-16 workbook with two book profit items, moved by Get New Excel; its messages.</summary>
    Private Function MovePreviousYearsWorkbook(ByVal strOld As String) As List(Of String)
        ' Row 0 of each sheet holds a title, row 1 of Form29B a header, and the five label and
        ' value pairs follow on rows 2 to 6, each appended below LastRowNum.
        Dim wbOld As New HSSFWorkbook()
        Dim general = wbOld.CreateSheet("Form29B")
        general.CreateRow(0).CreateCell(0).SetCellValue("Form 29B, assessment year 2015-16")
        general.CreateRow(1).CreateCell(0).SetCellValue("Particulars")
        For Each pair In {({"PAN", "AABCS1234K"}), ({"Name", "Old Name Limited"}), ({"Status", "Foreign"}), ({"Incorporated", "02/01/2001"}), ({"Country", "Mauritius"})}
            Dim row = general.CreateRow(general.LastRowNum + 1)
            row.CreateCell(0).SetCellValue(pair(0))
            row.CreateCell(1).SetCellValue(pair(1))
        Next
        Dim items = wbOld.CreateSheet("BookProfitItems")
        items.CreateRow(0).CreateCell(0).SetCellValue("Items of book profit")
        ' Book profit items sit on sheet rows 5 and 6 with amounts 1000 × r, so 5000 and 6000.
        For r As Integer = 5 To 6
            Dim row = items.CreateRow(r)
            row.CreateCell(0).SetCellValue("Item " & r)
            row.CreateCell(1).SetCellValue("Addition")
            row.CreateCell(2).SetCellValue(1000.0 * r)
        Next
        Return MoveWorkbook(wbOld, strOld)
    End Function

    ''' <summary>Writes the older workbook to strOld and moves it by Get New Excel; its messages.</summary>
    Private Function MoveWorkbook(ByVal wbOld As HSSFWorkbook, ByVal strOld As String) As List(Of String)
        ' The Using block closes the stream, so the file is complete on disk before Get New Excel
        ' reads it.
        Using fs As New FileStream(strOld, FileMode.Create)
            wbOld.Write(fs)
        End Using
        ' The year, form number and older path are set before the click because all of them feed
        ' the move.
        Choose(frm.cmbAY2, "2016-17")
        frm.cmbFormNo2.SelectedItem = "29B"
        frm.txtOlderExcelFile.Text = strOld
        CommonModule.strOlderExcelPath = strOld

        Return Answering(Sub() ClickOnTab(frm.TabPage1, frm.cmdGetNewExcel))
    End Function

    <Fact>
    Public Sub APreviousYearsWorkbookMovesIntoTheNewTemplate()
        Dim strOld As String = Path.Combine(Path.GetTempPath(), "efa-" & Guid.NewGuid().ToString("N") & ".xls")

        Dim texts As List(Of String) = MovePreviousYearsWorkbook(strOld)

        ' The new workbook drops the old extension and appends "_2016-17.xls", so "efa-x.xls"
        ' becomes "efa-x_2016-17.xls".
        Dim strNew As String = Path.ChangeExtension(strOld, Nothing) & "_2016-17.xls"
        Assert.Equal({"Excel file created: " & strNew}, texts)
        Dim wb = Open(strNew)
        Assert.Equal({"AABCS1234K", "Old Name Limited", "", "Foreign", "Mauritius"}, {TextAt(wb, "PartA!B2"), TextAt(wb, "PartA!B3"), TextAt(wb, "PartA!B4"), TextAt(wb, "PartA!B5"), TextAt(wb, "PartA!B7")})
        ' The text "02/01/2001" arrives as 2 January 2001, so the day is read first.
        Assert.Equal(New Date(2001, 1, 2), CellAt(wb, "PartA!B6").DateCellValue.Value)
        ' Each item keeps its sheet row: items on rows 5 and 6 land on BookProfit rows 5 and 6,
        ' and row 7 stays empty.
        Assert.Equal({"Item 5", "Addition", "5000", "Item 6", "6000", ""}, {TextAt(wb, "BookProfit!A5"), TextAt(wb, "BookProfit!B5"), TextAt(wb, "BookProfit!C5"), TextAt(wb, "BookProfit!A6"), TextAt(wb, "BookProfit!C6"), TextAt(wb, "BookProfit!A7")})
    End Sub

    <Fact>
    Public Sub AnOldSheetWithLastRowMovesToItsLastRowOnly()
        Dim strOld As String = Path.Combine(Path.GetTempPath(), "efa-" & Guid.NewGuid().ToString("N") & ".xls")

        ' With LastRow set to 1 for BookProfitItems, only the first item moves, so A5 holds "Item
        ' 5" and A6 stays empty.
        Using New RulesChange("UPDATE ExcelVersion SET LastRow = 1 WHERE SheetName = 'BookProfitItems'")
            MovePreviousYearsWorkbook(strOld)
        End Using

        Dim wb = Open(Path.ChangeExtension(strOld, Nothing) & "_2016-17.xls")
        Assert.Equal({"Item 5", ""}, {TextAt(wb, "BookProfit!A5"), TextAt(wb, "BookProfit!A6")})
    End Sub

    <Fact>
    Public Sub AnEmptyPreviousYearsWorkbookGivesTheTemplateUnchanged()
        Dim strOld As String = Path.Combine(Path.GetTempPath(), "efa-" & Guid.NewGuid().ToString("N") & ".xls")
        Dim wbOld As New HSSFWorkbook()
        Dim general = wbOld.CreateSheet("Form29B")
        general.CreateRow(0).CreateCell(0).SetCellValue("Form 29B, assessment year 2015-16")
        ' Only labels are written, so every value cell of the general sheet is empty.
        For Each strLabel As String In {"Particulars", "PAN", "Name", "Status", "Incorporated", "Country"}
            general.CreateRow(general.LastRowNum + 1).CreateCell(0).SetCellValue(strLabel)
        Next
        ' GetRow(1) is the "Particulars" header row, the only row given a second cell.
        general.GetRow(1).CreateCell(1).SetCellValue("Value")
        wbOld.CreateSheet("BookProfitItems").CreateRow(0).CreateCell(0).SetCellValue("Items of book profit")

        Dim texts As List(Of String) = MoveWorkbook(wbOld, strOld)

        ' Even with no values to carry over, a workbook is still created and reported.
        Assert.Equal({"Excel file created: " & Path.ChangeExtension(strOld, Nothing) & "_2016-17.xls"}, texts)
    End Sub

    <Fact>
    Public Sub GetNewExcelWithNoOlderWorkbookChosenIsRefused()
        Choose(frm.cmbAY2, "2016-17")
        frm.cmbFormNo2.SelectedItem = "29B"
        frm.txtOlderExcelFile.Text = ""

        Assert.Equal({"Please select the older Excel file."}, Answering(Sub() ClickOnTab(frm.TabPage1, frm.cmdGetNewExcel)))
    End Sub
End Class
