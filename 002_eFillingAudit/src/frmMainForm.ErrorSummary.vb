' Opens the workbook at strExcelPath through Excel automation and marks every error row of
' dtTempView on its sheet. It then adds an ErrorSummary sheet that lists the error count for each
' sheet, with a link to each, and saves the workbook. StoreExcelProcess runs before the Excel
' instance is created and GetExcelProcess right after it. KillProcess and releaseObject run on
' both the success path and the error path. dtTempView.RowFilter and dvSheetName.RowFilter are set
' for the work and cleared afterwards.
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Runtime.InteropServices

Partial Public Class frmMainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rows whose Row or Col is STATIC are skipped. A DETAILS row writes messages into an extra
    ''' column, one entry per listed row. Any other row puts a comment on the single cell at Row and
    ''' Col.
    ''' </summary>
    Private Sub UpdateErrorSummary()
        Dim objRange As Object
        Dim objWSheet As Object
        Dim htSheetErr As New Hashtable
        Dim intCnt As Integer
        Dim iRow As Long
        Dim blnSheetSet As Boolean = False
        Try
            ' Only rows with a non-empty, non-null error description are walked; the filter is
            ' cleared again after the save.
            dtTempView.RowFilter = "ErrDesc <> '' and ErrDesc is not null"
            StoreExcelProcess()
            'Excel.Workbook as object begin
            objExcel = CreateObject("Excel.Application")
            GetExcelProcess()
            ' The second argument turns off link updates and the third opens the workbook
            ' writable, so the later Save writes back to strExcelPath.
            objWorkBook = objExcel.Workbooks.Open(strExcelPath, False, False)
            'Write User friendly error in excel sheet 
            For i = 0 To dtTempView.Count - 1
                ' blnSheetSet records whether objWSheet has been set yet, so the sheet is looked up
                ' again only when the sheet name changes between rows.
                If blnSheetSet Then
                    If Not objWSheet.Name.ToString = dtTempView(i)("SheetName").ToString Then
                        objWSheet = CType(objWorkBook.Sheets(dtTempView(i)("SheetName").ToString), Excel.Worksheet)
                    End If
                Else
                    objWSheet = CType(objWorkBook.Sheets(dtTempView(i)("SheetName").ToString), Excel.Worksheet)
                    blnSheetSet = True
                End If
                objWSheet.Activate()
                ' STATIC rows are neither marked nor counted in the summary.
                If UCase(dtTempView(i)("Row").ToString) <> "STATIC" And UCase(dtTempView(i)("Col").ToString) <> "STATIC" Then
                    If UCase(dtTempView(i)("Row").ToString) <> "DETAILS" Then
                        ' htSheetErr counts errors per sheet: one per single cell, and one per
                        ' listed row for DETAILS errors.
                        If htSheetErr.ContainsKey(dtTempView(i)("SheetName").ToString) Then
                            intCnt = CInt(htSheetErr.Item(dtTempView(i)("SheetName").ToString)) + 1
                            htSheetErr.Item(dtTempView(i)("SheetName").ToString) = intCnt
                        Else
                            intCnt = 1
                            htSheetErr.Add(dtTempView(i)("SheetName").ToString, intCnt)
                        End If
                        ' Row and Col must parse as integers; a non-numeric value throws, and the
                        ' Catch block handles it.
                        objRange = CType(objWSheet.Cells(CInt(dtTempView(i)("Row").ToString), CInt(dtTempView(i)("Col").ToString)), Excel.Range)
                        objRange.Activate()
                        ' Each edit is wrapped in Unprotect and Protect with strWSheetPwd, so
                        ' every sheet ends up protected again.
                        objWSheet.Unprotect(strWSheetPwd)
                        ' AddComment raises an error on a cell that already has a comment, so any
                        ' old comment is cleared first.
                        objRange.ClearComments()
                        objRange.AddComment()
                        objRange.Interior.ColorIndex = 38
                        objRange.Comment.Text(dtTempView(i)("ErrDesc").ToString)
                        objWSheet.Protect(strWSheetPwd)

                    Else
                        ' ErrRows holds comma-separated row numbers; every listed row is
                        ' highlighted and counted.
                        Dim strRows() As String = dtTempView(i)("ErrRows").ToString.Split(",")
                        ' The first matching dvSheetName row supplies Columns and StartRow; if no
                        ' row matches, dvSheetName(0) throws.
                        dvSheetName.RowFilter = "Sheetname= '" & dtTempView(i)("SheetName").ToString & "'"
                        ' The error column sits one to the right of the data, e.g. Columns = 5
                        ' gives "F", and Columns = 26 gives "AA".
                        Dim strCols As String = getColumnName(CInt(dvSheetName(0)("Columns").ToString) + 1)
                        Dim strNCols As String = CInt(dvSheetName(0)("Columns").ToString) + 1
                        HideUnhideColumn(objRange, objWSheet, strCols & "1:" & strCols & "65536", False)
                        ' The header spans the four rows above StartRow. With StartRow = 10 and
                        ' error column F, the range is F6:F9; the arithmetic is done before the &
                        ' joins the strings.
                        objRange = CType(objWSheet.Range(strCols & CInt(dvSheetName(0)("StartRow").ToString) - 4 & ":" & strCols & CInt(dvSheetName(0)("StartRow").ToString) - 1), Excel.Range)
                        objRange.Activate()
                        objWSheet.Unprotect(strWSheetPwd)
                        objRange.Interior.ColorIndex = 20
                        objRange.merge()
                        objRange.Font.Bold = True
                        objRange.value = "Error Description"
                        ' -4108 is Excel's xlCenter alignment.
                        objRange.HorizontalAlignment = -4108
                        objWSheet.Protect(strWSheetPwd)
                        For j = 0 To strRows.Length - 1
                            If htSheetErr.ContainsKey(dtTempView(i)("SheetName").ToString) Then
                                intCnt = CInt(htSheetErr.Item(dtTempView(i)("SheetName").ToString)) + 1
                                htSheetErr.Item(dtTempView(i)("SheetName").ToString) = intCnt
                            Else
                                intCnt = 1
                                htSheetErr.Add(dtTempView(i)("SheetName").ToString, intCnt)
                            End If
                            objRange = CType(objWSheet.Cells(CInt(strRows(j)), CInt(strNCols)), Excel.Range)
                            objRange.Activate()
                            objWSheet.Unprotect(strWSheetPwd)
                            objRange.Interior.ColorIndex = 38
                            ' Several errors on one data row pile up in the same cell. The first
                            ' writes "Column No. 3 : msg", and later ones are appended on new
                            ' lines.
                            If Convert.ToString(objRange.value) = "" Then
                                objRange.value = "Column No. " & dtTempView(i)("Col").ToString & " : " & dtTempView(i)("ErrDesc").ToString
                            Else
                                objRange.value = Convert.ToString(objRange.value) & vbCrLf & "Column No. " & dtTempView(i)("Col").ToString & " : " & dtTempView(i)("ErrDesc").ToString
                            End If
                            objWSheet.Protect(strWSheetPwd)
                        Next
                        dvSheetName.RowFilter = ""

                    End If
                End If
            Next
            'Write user friendly error sheet
            objWSheet = CType(objWorkBook.Sheets(1), Excel.Worksheet)
            objWSheet.Activate()
            objWSheet = objWorkBook.Sheets.Add
            objWSheet.Activate()
            ' If the workbook already has a sheet with this name, the rename throws and control
            ' passes to the Catch block.
            objWSheet.name = "ErrorSummary"
            'Write heading in error sheet 
            objWSheet.Cells(1, 1).value = "Links for Error Sheet"
            objWSheet.Cells(1, 2).value = "Error Count"
            iRow = 1
            ' Hashtable order is not guaranteed, so the listed sheets may not follow processing
            ' order.
            For Each item As DictionaryEntry In htSheetErr
                iRow = iRow + 1
                objWSheet.Cells(iRow, 1).value = item.Key
                ' The empty address plus a sub-address makes an in-workbook link to A1 of the
                ' sheet; the single quotes let sheet names contain spaces.
                objWSheet.Hyperlinks.Add(objWSheet.Cells(iRow, 1), "", "'" & item.Key & "'!A1")
                objWSheet.Cells(iRow, 2).value = item.Value
            Next
            objRange = CType(objWSheet.Range("A1:B1"), Excel.Range)
            objRange.Activate()
            objRange.Interior.ColorIndex = 20
            objRange.Font.Bold = True
            objRange.HorizontalAlignment = -4108
            ' iRow is the last written row; with no counted errors it stays 1, and only the
            ' heading row is autofitted.
            objRange = CType(objWSheet.Range("A1:B" & iRow), Excel.Range)
            objRange.EntireColumn.AutoFit()
            objWSheet.Protect(strWSheetPwd)
            objWorkBook.Save()
            dtTempView.RowFilter = ""
            KillProcess()
            releaseObject(objRange)
            releaseObject(objWSheet)
            releaseObject(objWorkBook)
            releaseObject(objExcel)

        Catch ex As Exception
            ' On failure the workbook is not saved, but the same process and COM cleanup still
            ' runs.
            MessageBox.Show("Updating Error in Excel :-" + ex.Message, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
            KillProcess()
            releaseObject(objRange)
            releaseObject(objWSheet)
            releaseObject(objWorkBook)
            releaseObject(objExcel)
        End Try
    End Sub
End Class
