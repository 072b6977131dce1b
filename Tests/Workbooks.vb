''' <summary>Copies of the 29B sample for the tests, changed and read through NPOI.</summary>
Friend Module Workbooks

    ''' <summary>A fresh copy of the sample in a folder of its own; changes are "Sheet!A1" = value pairs.</summary>
    Public Function CopyOfSample(ByVal ParamArray changes() As Object) As String
        ' Each call gets a new GUID-named folder, so tests never touch each other's copies, while
        ' the file keeps the name Form29B.xls.
        Dim strFolder As String = Path.Combine(Path.GetTempPath(), "efa-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(strFolder)
        Dim strPath As String = Path.Combine(strFolder, "Form29B.xls")
        File.Copy(Path.Combine(ProgramFolder, "Samples", "Form29B_1617_Sample.xls"), strPath)
        Change(strPath, Sub(wb)
                            ' changes alternates address and value, so ("Sheet1!B2", 5) is one
                            ' pass; an odd count makes changes(c + 1) run past the end and throw.
                            For c As Integer = 0 To changes.Length - 1 Step 2
                                Dim cell As ICell = CellAt(wb, CStr(changes(c)), True)
                                ' Nothing blanks the cell, and a String is stored as text even
                                ' when it reads as a number; anything else goes through CDbl, so 5
                                ' becomes 5.0.
                                If changes(c + 1) Is Nothing Then
                                    cell.SetBlank()
                                ElseIf TypeOf changes(c + 1) Is String Then
                                    cell.SetCellValue(CStr(changes(c + 1)))
                                Else
                                    cell.SetCellValue(CDbl(changes(c + 1)))
                                End If
                            Next
                        End Sub)
        Return strPath
    End Function

    ''' <summary>
    ''' The file is read whole and closed before action runs, then truncated by FileMode.Create and
    ''' rewritten; an exception in action leaves the file as it was.
    ''' </summary>
    Public Sub Change(ByVal strPath As String, ByVal action As Action(Of HSSFWorkbook))
        Dim wb As HSSFWorkbook
        Using fs As New FileStream(strPath, FileMode.Open, FileAccess.Read)
            wb = New HSSFWorkbook(fs)
        End Using
        action(wb)
        Using fs As New FileStream(strPath, FileMode.Create)
            wb.Write(fs)
        End Using
    End Sub

    Public Function Open(ByVal strPath As String) As HSSFWorkbook
        Using fs As New FileStream(strPath, FileMode.Open, FileAccess.Read)
            Return New HSSFWorkbook(fs)
        End Using
    End Function

    ''' <summary>The cell at "Sheet!A1".</summary>
    Public Function CellAt(ByVal wb As IWorkbook, ByVal strAddress As String, Optional ByVal blnCreate As Boolean = False) As ICell
        ' The part before "!" is the sheet name; an address with no "!" has no arrParts(1) and
        ' throws.
        Dim arrParts() As String = strAddress.Split("!"c)
        ' CellReference is 0-based: "B3" gives row 2, column 1.
        Dim ref As New CellReference(arrParts(1))
        Dim sheet As ISheet = wb.GetSheet(arrParts(0))
        ' An unknown sheet throws here at GetRow; a missing row or cell gives Nothing unless
        ' blnCreate makes it.
        Dim row As IRow = If(sheet.GetRow(ref.Row), If(blnCreate, sheet.CreateRow(ref.Row), Nothing))
        If row Is Nothing Then Return Nothing
        Return If(row.GetCell(ref.Col), If(blnCreate, row.CreateCell(ref.Col), Nothing))
    End Function

    ''' <summary>The comment text of a cell, or "" when it has none.</summary>
    Public Function CommentAt(ByVal wb As IWorkbook, ByVal strAddress As String) As String
        Dim cell As ICell = CellAt(wb, strAddress)
        If cell Is Nothing OrElse cell.CellComment Is Nothing Then Return ""
        Return cell.CellComment.String.String
    End Function

    Public Function TextAt(ByVal wb As IWorkbook, ByVal strAddress As String) As String
        Dim cell As ICell = CellAt(wb, strAddress)
        Return If(cell Is Nothing, "", cell.ToString())
    End Function

    ''' <summary>The sheets that the ErrorSummary sheet lists, with their error counts.</summary>
    Public Function ErrorSummary(ByVal wb As IWorkbook) As Dictionary(Of String, String)
        Dim summary As New Dictionary(Of String, String)
        Dim sheet As ISheet = wb.GetSheet("ErrorSummary")
        ' Nothing, not an empty dictionary, shows that the sheet is absent.
        If sheet Is Nothing Then Return Nothing
        ' Row 0 is skipped as a header; column A of each later row is the key and column B the
        ' count, and a repeated key keeps the last row's value.
        For r As Integer = 1 To sheet.LastRowNum
            summary(sheet.GetRow(r).GetCell(0).ToString()) = sheet.GetRow(r).GetCell(1).ToString()
        Next
        Return summary
    End Function
End Module
