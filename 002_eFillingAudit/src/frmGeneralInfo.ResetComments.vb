' Undoes the error marking an audit run left in an Excel workbook, then saves it.
' ResetCommentsAndColour walks the filtered rows of dtTempView in order, switching worksheets when
' the sheet name changes. Cells still shaded with colour index 38 lose their comments and get
' their recorded colour back. DETAILS rows remove the column just past the sheet's data through
' HideUnhideColumn. Every edit unprotects and reprotects the sheet with strWSheetPwd, and any
' failure reports the error, releases the Excel objects and ends the program.
Partial Public Class frmGeneralInfo
    Inherits System.Windows.Forms.Form

#Region " Reset Comments And Colour "
    Private Sub ResetCommentsAndColour()
        Dim objRange As Object
        Dim objWorksheet As Object

        Dim blnNewTab As Boolean = False
        Dim blnStatic As Boolean = False
        ' -1 means no DETAILS row has been put off yet; otherwise it holds the index of the one
        ' row that was.
        Dim intSkipRecordID As Integer = -1
        Dim strSkipSheetName As String

        Try
            ' Drops rows with no sheet name and rows whose Row is Static, so each remaining row
            ' names a worksheet to visit.
            dtTempView.RowFilter = "SheetName <> '' and SheetName is not null and Row <> 'Static'"
            ' The reset runs only when the first sheet, where UpdateErrorSummary puts it, is
            ' ErrorSummary. Otherwise nothing is cleared and the workbook is not saved.
            objWorksheet = CType(objWorkBook.Sheets(1), Excel.Worksheet)
            If objWorksheet.Name = "ErrorSummary" Then
                objExcel.DisplayAlerts = False
                CType(objWorkBook.Sheets("ErrorSummary"), Excel.Worksheet).Delete()
                objExcel.DisplayAlerts = True
                ProgressBar1.Visible = True
                ProgressBar1.Maximum = dtTempView.Count
                lblStatus.Text = "Resetting Excel Colours and Comments"
                lblStatus.Visible = True
                For i = 0 To dtTempView.Count - 1
                    ProgressBar1.Value = i
                    lblStatus.Text = "Resetting Excel Colours and Comments :" + dtTempView.Item(i).Item("SheetName").ToString
                    ' After the first row, the worksheet is looked up again only when the sheet
                    ' name differs from the current one.
                    If blnNewTab = True Then
                        If objWorksheet.Name.ToString <> dtTempView.Item(i).Item("SheetName").ToString Then
                            objWorksheet = CType(objWorkBook.Sheets(dtTempView.Item(i).Item("SheetName").ToString), Excel.Worksheet)
                        Else
                            'No need to active Sheet if same sheet name
                        End If
                    Else
                        objWorksheet = CType(objWorkBook.Sheets(dtTempView.Item(i).Item("SheetName").ToString), Excel.Worksheet)
                        blnNewTab = True
                    End If
                    objWorksheet.Activate()
                    If UCase(dtTempView.Item(i).Item("Col").ToString) <> "STATIC" Then
                        If UCase(dtTempView.Item(i).Item("Row").ToString) <> "DETAILS" Then
                            objRange = CType(objWorksheet.Cells(CInt(dtTempView.Item(i).Item("Row").ToString), CInt(dtTempView.Item(i).Item("Col").ToString)), Excel.Range)
                            objRange.Activate()
                            ' Only cells still shaded with index 38 are changed. ColourCode
                            ' restores the earlier fill, and an empty code gives -4142, which
                            ' means no fill.
                            If objRange.Interior.ColorIndex = 38 Then
                                objWorksheet.Unprotect(strWSheetPwd)
                                objRange.ClearComments()
                                If dtTempView.Item(i).Item("ColourCode").ToString <> "" Then
                                    objRange.Interior.ColorIndex = CInt(dtTempView.Item(i).Item("ColourCode").ToString)
                                Else
                                    objRange.Interior.ColorIndex = -4142
                                End If
                                objWorksheet.Protect(strWSheetPwd)
                            End If
                        Else
                            If IsDBNull(dtTempView.Item(i).Item("Field1")) = False Then
                                ' The first ResetExcelSkip row is put off until the end of the
                                ' pass; any later ones are handled where they stand.
                                If dtTempView.Item(i).Item("Field1").ToString() = "ResetExcelSkip" And intSkipRecordID = -1 Then
                                    blnStatic = True
                                    intSkipRecordID = i
                                    GoTo NextRecord
                                End If
                            End If
                            dvSheetName.RowFilter = "Sheetname= '" + dtTempView.Item(i).Item("SheetName").ToString & "'"
                            ' Gives the letters of the column after the last data column. For
                            ' example, Columns = 5 gives "F", and Columns = 26 gives "AA".
                            strSkipSheetName = getColumnName(CInt(dvSheetName(0).Item("Columns").ToString) + 1)
                            ' With blnFlag True, the whole column is deleted unless its width is
                            ' zero, and objRange comes back holding that column range.
                            Call HideUnhideColumn(objRange, objWorksheet, strSkipSheetName + ":" + strSkipSheetName, True)
                            dvSheetName.RowFilter = ""
                        End If
                    End If
NextRecord:
                    ' On the last row, if a row was put off, the loop goes back to it. With 5 rows
                    ' and row 1 put off, i becomes 0 at i = 4, and Next moves it to 1, so rows 1
                    ' to 4 run again. Row 1 is not skipped this time because intSkipRecordID is no
                    ' longer -1.
                    If i = dtTempView.Count - 1 And blnStatic = True Then
                        blnStatic = False
                        i = intSkipRecordID - 1
                    End If
                Next
                objWorkBook.Save()
            End If
            releaseObject(objRange)
            releaseObject(objWorksheet)
            ' Fills the bar, since the loop leaves Value one short of Maximum.
            ProgressBar1.Value = ProgressBar1.Maximum
        Catch ex As Exception
            MessageBox.Show("Reset comments and colour in Excel :-" & ex.Message, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
            KillProcess()
            releaseObject(objRange)
            releaseObject(objWorksheet)
            releaseObject(objWorkBook)
            releaseObject(objExcel)
            End
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' ExlRange is ByRef, so the caller's variable ends up holding the range named by strRange, a
    ''' column address such as F:F.
    ''' </summary>
    Private Sub HideUnhideColumn(ByRef ExlRange As Object, ByRef objWorksheet As Object, ByVal strRange As String, ByVal blnFlag As Boolean)
        ExlRange = CType(objWorksheet.Range(strRange), Excel.Range)
        ' False unhides the column and sets its width to 40. True deletes it only when it is
        ' shown, because a hidden column reports width zero.
        If blnFlag = False Then
            ExlRange.Activate()
            objWorksheet.Unprotect(strWSheetPwd)
            ExlRange.EntireColumn.Hidden = blnFlag
            ExlRange.EntireColumn.ColumnWidth = 40
            objWorksheet.Protect(strWSheetPwd)
        End If
        If ExlRange.EntireColumn.ColumnWidth <> 0 And blnFlag = True Then
            ExlRange.Activate()
            objWorksheet.Unprotect(strWSheetPwd)
            ExlRange.EntireColumn.delete()
            objWorksheet.Protect(strWSheetPwd)
        End If
    End Sub
End Class
