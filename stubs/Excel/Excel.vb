' Stand-in for Excel (the host program), as the namespace Microsoft.Office.Interop.Excel.
' CreateObject("Excel.Application") finds Application by its ProgId. Workbooks are real .xls
' files, read and written through NPOI; only the members that the programs call are here, with
' Excel's behaviour: each Open reads the file anew and what is not saved is lost.

Namespace Microsoft.Office.Interop.Excel

    <ProgId("Excel.Application")>
    Public Class Application
        Public Property DisplayAlerts As Boolean = True

        Public ReadOnly Property Workbooks As New Workbooks
    End Class

    Public Class Workbooks
        ''' <summary>
        ''' UpdateLinks and ReadOnly are ignored here, unlike Excel, which honours them.
        ''' </summary>
        Public Function Open(ByVal Filename As String, Optional ByVal UpdateLinks As Object = Nothing, Optional ByVal [ReadOnly] As Object = Nothing) As Workbook
            Return New Workbook(Filename)
        End Function
    End Class

    Public Class Workbook
        Friend ReadOnly Book As HSSFWorkbook
        Friend ReadOnly Evaluator As HSSFFormulaEvaluator
        Private ReadOnly strPath As String
        Private ReadOnly dicStyles As New Dictionary(Of String, ICellStyle)

        Friend Sub New(ByVal path As String)
            strPath = path.Replace("\", "/")
            Using fs As New System.IO.FileStream(strPath, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite)
                Book = New HSSFWorkbook(fs)
            End Using
            Evaluator = New HSSFFormulaEvaluator(Book)
        End Sub

        Public ReadOnly Property Sheets As New Sheets(Me)

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return Sheets
            End Get
        End Property

        ''' <summary>Writes the workbook to the file it was opened from, with formula results cached.</summary>
        Public Sub Save()
            For s As Integer = 0 To Book.NumberOfSheets - 1
                For Each row As IRow In Book.GetSheetAt(s)
                    For Each cell As ICell In row
                        If cell.CellType = CellType.Formula Then Range.Evaluate(Me, cell)
                    Next
                Next
            Next
            Using ms As New System.IO.MemoryStream
                Book.Write(ms)
                System.IO.File.WriteAllBytes(strPath, ms.ToArray())
            End Using
        End Sub

        ''' <summary>A copy of a cell's style with one change, made once for each style and change.</summary>
        Friend Function ChangedStyle(ByVal cell As ICell, ByVal change As String, ByVal apply As Action(Of ICellStyle)) As ICellStyle
            Dim strKey As String = cell.CellStyle.Index & "|" & change
            Dim style As ICellStyle = Nothing
            If Not dicStyles.TryGetValue(strKey, style) Then
                style = Book.CreateCellStyle()
                style.CloneStyleFrom(cell.CellStyle)
                apply(style)
                dicStyles(strKey) = style
            End If
            Return style
        End Function
    End Class

    Public Class Sheets
        Private ReadOnly objBook As Workbook

        Friend Sub New(ByVal book As Workbook)
            objBook = book
        End Sub

        ''' <summary>A sheet by its name (any case) or by its 1-based position; an unknown one throws.</summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As Worksheet
            Get
                Dim intIndex As Integer
                If TypeOf Index Is String Then
                    intIndex = -1
                    For s As Integer = 0 To objBook.Book.NumberOfSheets - 1
                        If String.Equals(objBook.Book.GetSheetName(s), CStr(Index), StringComparison.OrdinalIgnoreCase) Then intIndex = s
                    Next
                Else
                    intIndex = CInt(Index) - 1
                End If
                If intIndex < 0 OrElse intIndex >= objBook.Book.NumberOfSheets Then
                    Throw New COMException("Subscript out of range", -2147352565)
                End If
                Return New Worksheet(objBook, objBook.Book.GetSheetAt(intIndex))
            End Get
        End Property

        ''' <summary>A new sheet before the active one; it becomes the active sheet.</summary>
        Public Function Add(Optional ByVal Before As Object = Nothing, Optional ByVal After As Object = Nothing, Optional ByVal Count As Object = Nothing, Optional ByVal Type As Object = Nothing) As Worksheet
            ' Before, After, Count and Type are ignored, unlike Excel, which places the new sheet
            ' before or after the one given and can add several.
            Dim intActive As Integer = objBook.Book.ActiveSheetIndex
            Dim intNo As Integer = objBook.Book.NumberOfSheets + 1
            While objBook.Book.GetSheetIndex("Sheet" & intNo) >= 0
                intNo += 1
            End While
            Dim sheet As ISheet = objBook.Book.CreateSheet("Sheet" & intNo)
            objBook.Book.SetSheetOrder(sheet.SheetName, intActive)
            Dim ws As New Worksheet(objBook, sheet)
            ws.Activate()
            Return ws
        End Function
    End Class

    Public Class Worksheet
        Friend ReadOnly Book As Workbook
        Friend ReadOnly Sheet As ISheet

        Friend Sub New(ByVal book As Workbook, ByVal sheet As ISheet)
            Me.Book = book
            Me.Sheet = sheet
        End Sub

        Private ReadOnly Property Index As Integer
            Get
                Return Book.Book.GetSheetIndex(Sheet)
            End Get
        End Property

        Public Property Name As String
            Get
                Return Sheet.SheetName
            End Get
            Set(ByVal value As String)
                Book.Book.SetSheetName(Index, value)
            End Set
        End Property

        ''' <summary>Every cell of the sheet; its default Item(row, column) gives one cell.</summary>
        Public ReadOnly Property Cells As Excel.Range
            Get
                Return New Excel.Range(Me, 1, 1, Excel.Range.MaxRow, Excel.Range.MaxCol)
            End Get
        End Property

        ''' <summary>An area by its A1 address: "C1", "A1:B9", "F1:F65536" or a whole column "F:F".</summary>
        Public ReadOnly Property Range(ByVal Cell1 As Object, Optional ByVal Cell2 As Object = Nothing) As Excel.Range
            Get
                ' Cell2 is ignored and defined names are not looked up, unlike Excel; letters
                ' alone are read here as a whole column.
                Dim m As Match = Regex.Match(CStr(Cell1).Replace("$", ""), "^([A-Z]*)(\d*)(?::([A-Z]*)(\d*))?$", RegexOptions.IgnoreCase)
                If Not m.Success Then Throw New COMException("Exception from HRESULT: 0x800A03EC", -2146827284)
                Dim intCol1 As Integer = If(m.Groups(1).Value = "", 1, CellReference.ConvertColStringToIndex(m.Groups(1).Value) + 1)
                Dim intRow1 As Integer = If(m.Groups(2).Value = "", 1, CInt(m.Groups(2).Value))
                Dim intCol2 As Integer = If(m.Groups(1).Value = "", Excel.Range.MaxCol, intCol1)
                Dim intRow2 As Integer = If(m.Groups(2).Value = "", Excel.Range.MaxRow, intRow1)
                If m.Groups(3).Success AndAlso m.Groups(3).Value <> "" Then intCol2 = CellReference.ConvertColStringToIndex(m.Groups(3).Value) + 1
                If m.Groups(4).Success AndAlso m.Groups(4).Value <> "" Then intRow2 = CInt(m.Groups(4).Value)
                Return New Excel.Range(Me, intRow1, intCol1, intRow2, intCol2)
            End Get
        End Property

        Public ReadOnly Property Hyperlinks As New Hyperlinks

        Public Sub Activate()
            Book.Book.SetActiveSheet(Index)
            For s As Integer = 0 To Book.Book.NumberOfSheets - 1
                Book.Book.GetSheetAt(s).IsSelected = (s = Index)
            Next
        End Sub

        Public Sub Protect(Optional ByVal Password As Object = Nothing)
            Sheet.ProtectSheet(If(CStr(Password), ""))
        End Sub

        ''' <summary>Removes the protection; a wrong password throws, as in Excel.</summary>
        Public Sub Unprotect(Optional ByVal Password As Object = Nothing)
            Dim hssf As HSSFSheet = CType(Sheet, HSSFSheet)
            If hssf.Protect AndAlso hssf.Password <> 0 AndAlso
               (hssf.Password And &HFFFF) <> (NPOI.POIFS.Crypt.CryptoFunctions.CreateXorVerifier1(If(CStr(Password), "")) And &HFFFF) Then
                Throw New COMException("The password you supplied is not correct.", -2146827284)
            End If
            Sheet.ProtectSheet(Nothing)
        End Sub

        Public Sub Delete()
            ' The sheet is removed at once, with no confirmation even when DisplayAlerts is True
            ' and no check that another visible sheet remains; Excel has both.
            Book.Book.RemoveSheetAt(Index)
        End Sub
    End Class

    Public Class Hyperlinks
        ''' <summary>A link from the anchor cell to a place in the workbook ("'Sheet'!A1").</summary>
        Public Function Add(ByVal Anchor As Object, ByVal Address As String, Optional ByVal SubAddress As Object = Nothing, Optional ByVal ScreenTip As Object = Nothing, Optional ByVal TextToDisplay As Object = Nothing) As Object
            ' ScreenTip is ignored and the link always points into this workbook, even for an
            ' external Address, unlike Excel, which shows the tip and opens web or file addresses.
            Dim cell As ICell = CType(Anchor, Range).Cell(0, 0, True)
            Dim link As New HSSFHyperlink(HyperlinkType.Document) With {.Address = If(CStr(SubAddress), Address)}
            cell.Hyperlink = link
            If TextToDisplay IsNot Nothing Then cell.SetCellValue(CStr(TextToDisplay))
            Return link
        End Function
    End Class

    Public Class Range
        Friend Const MaxRow As Integer = 65536
        Friend Const MaxCol As Integer = 256
        Private Const xlColorIndexNone As Integer = -4142
        Private Const xlErrName As Byte = &H1D

        Private ReadOnly objSheet As Worksheet
        Private ReadOnly intRow1, intCol1, intRow2, intCol2 As Integer

        Friend Sub New(ByVal sheet As Worksheet, ByVal row1 As Integer, ByVal col1 As Integer, ByVal row2 As Integer, ByVal col2 As Integer)
            objSheet = sheet
            intRow1 = row1
            intCol1 = col1
            intRow2 = row2
            intCol2 = col2
        End Sub

        ''' <summary>One cell, counted from the top left of this range (1-based).</summary>
        Default Public ReadOnly Property Item(ByVal RowIndex As Object, Optional ByVal ColumnIndex As Object = Nothing) As Range
            Get
                ' With one argument the index counts down the first column here, so Cells(3) is
                ' A3, while Excel counts across the rows first and gives C1.
                Dim intRow As Integer = intRow1 + CInt(RowIndex) - 1
                Dim intCol As Integer = intCol1 + If(ColumnIndex Is Nothing, 1, CInt(ColumnIndex)) - 1
                Return New Range(objSheet, intRow, intCol, intRow, intCol)
            End Get
        End Property

        Public ReadOnly Property Offset(Optional ByVal RowOffset As Object = 0, Optional ByVal ColumnOffset As Object = 0) As Range
            Get
                ' Nothing keeps the result on the sheet, unlike Excel, which raises an error for
                ' an offset past its edge.
                Return New Range(objSheet, intRow1 + CInt(RowOffset), intCol1 + CInt(ColumnOffset), intRow2 + CInt(RowOffset), intCol2 + CInt(ColumnOffset))
            End Get
        End Property

        ''' <summary>The whole columns of this range.</summary>
        Public ReadOnly Property EntireColumn As Range
            Get
                Return New Range(objSheet, 1, intCol1, MaxRow, intCol2)
            End Get
        End Property

        ''' <summary>The NPOI cell at a 0-based offset from the top left; made when asked to.</summary>
        Friend Function Cell(ByVal rowOffset As Integer, ByVal colOffset As Integer, ByVal create As Boolean) As ICell
            Dim row As IRow = objSheet.Sheet.GetRow(intRow1 - 1 + rowOffset)
            If row Is Nothing Then
                If Not create Then Return Nothing
                row = objSheet.Sheet.CreateRow(intRow1 - 1 + rowOffset)
            End If
            Dim c As ICell = row.GetCell(intCol1 - 1 + colOffset)
            If c Is Nothing AndAlso create Then c = row.CreateCell(intCol1 - 1 + colOffset)
            Return c
        End Function

        ''' <summary>The cells of this range that exist, or every cell when create is True.</summary>
        Private Iterator Function EachCell(ByVal create As Boolean) As IEnumerable(Of ICell)
            For r As Integer = 0 To intRow2 - intRow1
                If Not create AndAlso objSheet.Sheet.GetRow(intRow1 - 1 + r) Is Nothing Then Continue For
                For c As Integer = 0 To intCol2 - intCol1
                    Dim objCell As ICell = Cell(r, c, create)
                    If objCell IsNot Nothing Then Yield objCell
                Next
            Next
        End Function

        ''' <summary>
        ''' Nothing when empty, Double for a number, Date for a date cell, String, Boolean, or the
        ''' Int32 code of an error (#VALUE! is -2146826273). A formula is evaluated when read.
        ''' </summary>
        Public Property Value As Object
            Get
                ' Only the top-left cell is read, unlike Excel, which returns a two-dimensional
                ' array for a range of several cells.
                Dim c As ICell = Cell(0, 0, False)
                If c Is Nothing Then Return Nothing
                If c.CellType = CellType.Formula Then Return Evaluate(objSheet.Book, c)
                Return CellValue(c, c.CellType)
            End Get
            Set(ByVal value As Object)
                For Each c As ICell In EachCell(True)
                    SetCellValue(c, value)
                Next
            End Set
        End Property

        Public Property Formula As Object
            Get
                Dim c As ICell = Cell(0, 0, False)
                If c Is Nothing Then Return ""
                If c.CellType = CellType.Formula Then Return "=" & c.CellFormula
                Return Convert.ToString(Value)
            End Get
            Set(ByVal value As Object)
                ' Written as if typed, the same as Value: "=" starts a formula, "" empties the cell.
                Me.Value = value
            End Set
        End Property

        Private Shared Function CellValue(ByVal c As ICell, ByVal type As CellType) As Object
            Select Case type
                Case CellType.Numeric
                    If DateUtil.IsCellDateFormatted(c) Then Return c.DateCellValue
                    Return c.NumericCellValue
                Case CellType.String
                    Return c.StringCellValue
                Case CellType.Boolean
                    Return c.BooleanCellValue
                Case CellType.Error
                    Return ErrorCode(c.ErrorCellValue)
                Case Else
                    Return Nothing
            End Select
        End Function

        Private Shared Function ErrorCode(ByVal code As Integer) As Integer
            Return -2146826288 + code
        End Function

        ''' <summary>The formula's result, recalculated from the workbook as it is now; never throws.</summary>
        Friend Shared Function Evaluate(ByVal book As Workbook, ByVal c As ICell) As Object
            ' Every exception of the evaluator, not only an unknown function, comes out as #NAME?
            ' here, where Excel gives the formula's own result or error.
            Try
                book.Evaluator.ClearAllCachedResultValues()
                Dim result As NPOI.SS.UserModel.CellValue = book.Evaluator.Evaluate(c)
                Select Case result.CellType
                    Case CellType.Numeric
                        c.SetCellValue(result.NumberValue)
                        If DateUtil.IsCellDateFormatted(c) Then Return c.DateCellValue
                        Return result.NumberValue
                    Case CellType.String
                        c.SetCellValue(result.StringValue)
                        Return result.StringValue
                    Case CellType.Boolean
                        c.SetCellValue(result.BooleanValue)
                        Return result.BooleanValue
                    Case CellType.Error
                        c.SetCellErrorValue(CByte(result.ErrorValue))
                        Return ErrorCode(result.ErrorValue)
                    Case Else
                        Return Nothing
                End Select
            Catch ex As Exception
                ' A function the evaluator lacks gives #NAME?, as in Excel.
                Return ErrorCode(xlErrName)
            End Try
        End Function

        ''' <summary>Writes a value as if typed: text that reads as a number or date becomes one, "=" starts a formula.</summary>
        Private Sub SetCellValue(ByVal c As ICell, ByVal value As Object)
            Dim book As Workbook = objSheet.Book
            If value Is Nothing OrElse IsDBNull(value) OrElse (TypeOf value Is String AndAlso CStr(value) = "") Then
                c.SetBlank()
                Return
            End If
            If TypeOf value Is Boolean Then
                c.SetCellValue(CBool(value))
            ElseIf TypeOf value Is Date Then
                SetDate(c, CDate(value))
            ElseIf IsNumeric(value) AndAlso Not TypeOf value Is String Then
                c.SetCellValue(CDbl(value))
            Else
                Dim strValue As String = CStr(value)
                Dim dblValue As Double, dtValue As Date
                If c.CellStyle.GetDataFormatString() = "@" Then
                    c.SetCellValue(strValue)
                ElseIf strValue.StartsWith("=") Then
                    Try
                        c.SetCellFormula(strValue.Substring(1))
                    Catch ex As Exception
                        c.SetCellErrorValue(xlErrName)
                    End Try
                ElseIf Double.TryParse(strValue, Globalization.NumberStyles.Float, Globalization.CultureInfo.CurrentCulture, dblValue) Then
                    c.SetCellValue(dblValue)
                ElseIf Date.TryParseExact(strValue, {"yyyy-MM-dd", Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern}, Globalization.CultureInfo.CurrentCulture, Globalization.DateTimeStyles.None, dtValue) Then
                    SetDate(c, dtValue)
                ElseIf String.Equals(strValue, "TRUE", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(strValue, "FALSE", StringComparison.OrdinalIgnoreCase) Then
                    c.SetCellValue(String.Equals(strValue, "TRUE", StringComparison.OrdinalIgnoreCase))
                Else
                    c.SetCellValue(strValue)
                End If
            End If
        End Sub

        Private Sub SetDate(ByVal c As ICell, ByVal value As Date)
            c.SetCellValue(value)
            If Not DateUtil.IsCellDateFormatted(c) Then
                Dim fmt As Short = objSheet.Book.Book.CreateDataFormat().GetFormat("dd/mm/yyyy")
                c.CellStyle = objSheet.Book.ChangedStyle(c, "date", Sub(s) s.DataFormat = fmt)
            End If
        End Sub

        Private Sub ChangeStyle(ByVal change As String, ByVal apply As Action(Of ICellStyle))
            For Each c As ICell In EachCell(True)
                c.CellStyle = objSheet.Book.ChangedStyle(c, change, apply)
            Next
        End Sub

        Public ReadOnly Property Interior As New Interior(Me)

        ''' <summary>The legacy palette index of the fill (-4142: none); Excel's index is the palette's less 7.</summary>
        Friend Property ColorIndex As Integer
            Get
                Dim c As ICell = Cell(0, 0, False)
                If c Is Nothing OrElse c.CellStyle.FillPattern = FillPattern.NoFill Then Return xlColorIndexNone
                Return c.CellStyle.FillForegroundColor - 7
            End Get
            Set(ByVal value As Integer)
                ChangeStyle("fill" & value, Sub(s)
                                                If value = xlColorIndexNone Then
                                                    s.FillPattern = FillPattern.NoFill
                                                Else
                                                    s.FillForegroundColor = CShort(value + 7)
                                                    s.FillPattern = FillPattern.SolidForeground
                                                End If
                                            End Sub)
            End Set
        End Property

        Public ReadOnly Property Font As New Font(Me)

        Friend Sub SetBold(ByVal blnBold As Boolean)
            Dim book As HSSFWorkbook = objSheet.Book.Book
            ChangeStyle("bold" & blnBold, Sub(s)
                                              Dim old As IFont = s.GetFont(book)
                                              ' The new font copies only the name and height, so
                                              ' colour, italics and underline are lost, unlike
                                              ' Excel, where Bold changes nothing else.
                                              Dim f As IFont = book.CreateFont()
                                              f.FontName = old.FontName
                                              f.FontHeightInPoints = old.FontHeightInPoints
                                              f.IsBold = blnBold
                                              s.SetFont(f)
                                          End Sub)
        End Sub

        ''' <summary>-4108 centres, -4131 aligns left, -4152 right.</summary>
        Public WriteOnly Property HorizontalAlignment As Object
            Set(ByVal value As Object)
                Dim align As NPOI.SS.UserModel.HorizontalAlignment = NPOI.SS.UserModel.HorizontalAlignment.General
                Select Case CInt(value)
                    Case -4108 : align = NPOI.SS.UserModel.HorizontalAlignment.Center
                    Case -4131 : align = NPOI.SS.UserModel.HorizontalAlignment.Left
                    Case -4152 : align = NPOI.SS.UserModel.HorizontalAlignment.Right
                End Select
                ChangeStyle("align" & CInt(value), Sub(s) s.Alignment = align)
            End Set
        End Property

        ''' <summary>Merges the range; merged areas that it overlaps become part of it, as in Excel.</summary>
        Public Sub Merge(Optional ByVal Across As Object = Nothing)
            ' Across is ignored, so the whole area becomes one merge, unlike Excel, which merges
            ' each row separately; every cell keeps its value, where Excel keeps only the top-left
            ' one.
            Dim area As New CellRangeAddress(intRow1 - 1, intRow2 - 1, intCol1 - 1, intCol2 - 1)
            For r As Integer = objSheet.Sheet.NumMergedRegions - 1 To 0 Step -1
                If objSheet.Sheet.GetMergedRegion(r).Intersects(area) Then objSheet.Sheet.RemoveMergedRegion(r)
            Next
            objSheet.Sheet.AddMergedRegion(area)
        End Sub

        Public Sub Activate()
            ' Only the sheet's active cell is set, even on a sheet that is not active, where Excel
            ' raises an error.
            objSheet.Sheet.ActiveCell = New CellAddress(intRow1 - 1, intCol1 - 1)
        End Sub

        Public Sub ClearComments()
            For Each c As ICell In EachCell(False)
                If c.CellComment IsNot Nothing Then c.RemoveCellComment()
            Next
        End Sub

        ''' <summary>An empty comment on the cell; Excel refuses a second one.</summary>
        Public Function AddComment(Optional ByVal Text As Object = Nothing) As Comment
            Dim c As ICell = Cell(0, 0, True)
            If c.CellComment IsNot Nothing Then Throw New COMException("Exception from HRESULT: 0x800A03EC", -2146827284)
            Dim patriarch As IDrawing = If(objSheet.Sheet.DrawingPatriarch, objSheet.Sheet.CreateDrawingPatriarch())
            Dim comment As IComment = patriarch.CreateCellComment(New HSSFClientAnchor(0, 0, 0, 0, intCol1, intRow1 - 1, intCol1 + 3, intRow1 + 3))
            comment.String = New HSSFRichTextString(If(CStr(Text), ""))
            c.CellComment = comment
            Return New Comment(comment)
        End Function

        Public ReadOnly Property Comment As Comment
            Get
                Dim c As ICell = Cell(0, 0, False)
                If c Is Nothing OrElse c.CellComment Is Nothing Then Return Nothing
                Return New Comment(c.CellComment)
            End Get
        End Property

        Public WriteOnly Property Hidden As Boolean
            Set(ByVal value As Boolean)
                ' Columns are always hidden, so a whole-row range such as "2:2" hides all 256
                ' columns here, while Excel hides the rows.
                For c As Integer = intCol1 - 1 To intCol2 - 1
                    objSheet.Sheet.SetColumnHidden(c, value)
                Next
            End Set
        End Property

        ''' <summary>In characters; 0 for a hidden column.</summary>
        Public Property ColumnWidth As Object
            Get
                If objSheet.Sheet.IsColumnHidden(intCol1 - 1) Then Return 0
                Return objSheet.Sheet.GetColumnWidth(intCol1 - 1) / 256
            End Get
            Set(ByVal value As Object)
                For c As Integer = intCol1 - 1 To intCol2 - 1
                    objSheet.Sheet.SetColumnWidth(c, CInt(CDbl(value) * 256))
                Next
            End Set
        End Property

        ''' <summary>Widens the columns to their longest text.</summary>
        Public Sub AutoFit()
            For c As Integer = intCol1 - 1 To intCol2 - 1
                ' The width comes from character counts, plus 2 and at least 8, not from the font,
                ' unlike Excel, which measures the text and can make a column narrower.
                Dim intChars As Integer = 8
                For Each row As IRow In objSheet.Sheet
                    Dim cell As ICell = row.GetCell(c)
                    If cell IsNot Nothing Then intChars = Math.Max(intChars, Convert.ToString(CellValue(cell, If(cell.CellType = CellType.Formula, cell.CachedFormulaResultType, cell.CellType))).Length + 2)
                Next
                objSheet.Sheet.SetColumnWidth(c, Math.Min(255, intChars) * 256)
            Next
        End Sub

        ''' <summary>Deletes the whole columns of this range; the cells to their right move left.</summary>
        Public Sub Delete(Optional ByVal Shift As Object = Nothing)
            ' Shift is ignored and whole columns always go, unlike Excel, which deletes only the
            ' range's cells; formulas that refer to moved cells, and merged areas, are left as
            ' they were, while Excel adjusts them.
            Dim intCount As Integer = intCol2 - intCol1 + 1
            For Each row As IRow In objSheet.Sheet
                Dim intLast As Integer = row.LastCellNum - 1
                For c As Integer = intCol1 - 1 To intLast
                    Dim cell As ICell = row.GetCell(c)
                    If cell IsNot Nothing Then
                        If cell.CellComment IsNot Nothing Then cell.RemoveCellComment()
                        row.RemoveCell(cell)
                    End If
                    If c + intCount <= intLast AndAlso row.GetCell(c + intCount) IsNot Nothing Then row.CopyCell(c + intCount, c)
                Next
            Next
            For c As Integer = intCol1 - 1 To MaxCol - 1 - intCount
                objSheet.Sheet.SetColumnWidth(c, objSheet.Sheet.GetColumnWidth(c + intCount))
                objSheet.Sheet.SetColumnHidden(c, objSheet.Sheet.IsColumnHidden(c + intCount))
            Next
        End Sub
    End Class

    Public Class Interior
        Private ReadOnly objRange As Range

        Friend Sub New(ByVal range As Range)
            objRange = range
        End Sub

        Public Property ColorIndex As Object
            Get
                Return objRange.ColorIndex
            End Get
            Set(ByVal value As Object)
                objRange.ColorIndex = CInt(value)
            End Set
        End Property
    End Class

    Public Class Font
        Private ReadOnly objRange As Range

        Friend Sub New(ByVal range As Range)
            objRange = range
        End Sub

        Public WriteOnly Property Bold As Object
            Set(ByVal value As Object)
                objRange.SetBold(CBool(value))
            End Set
        End Property
    End Class

    Public Class Comment
        Private ReadOnly objComment As IComment

        Friend Sub New(ByVal comment As IComment)
            objComment = comment
        End Sub

        Public Function Text(Optional ByVal Str As Object = Nothing, Optional ByVal Start As Object = Nothing, Optional ByVal Overwrite As Object = Nothing) As String
            ' Start and Overwrite are ignored and Str always replaces the whole text, unlike
            ' Excel, where Start places the new text and Overwrite False inserts it.
            If Str IsNot Nothing Then objComment.String = New HSSFRichTextString(CStr(Str))
            Return objComment.String.String
        End Function
    End Class
End Namespace
