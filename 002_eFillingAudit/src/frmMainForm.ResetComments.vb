' Restores an audited Excel workbook by removing the ErrorSummary sheet, clearing comments and
' highlight fill from flagged cells, and deleting the extra column added after each sheet's data.
' ResetCommentsAndColour walks the filtered rows of dtTempView, where each row names a sheet and
' either a cell or a "DETAILS" marker, and it switches worksheets when the sheet name changes.
' Cell rows get their fill back from ColourCode. Detail rows look up the sheet's column count in
' dvSheetName and pass the next column to HideUnhideColumn. Each edit is wrapped in
' Unprotect/Protect with strWSheetPwd, and the workbook is saved once at the end.
Partial Public Class frmMainForm
    Inherits System.Windows.Forms.Form

#Region "Declaration of Form Level Variable"
#End Region

#Region "My Own Function"

#Region "Resetting Arrangement for the Excel"

    Private Sub ResetCommentsAndColour()
        Dim wsheet As Object
        Dim blnSkipPending As Boolean
        Dim blnSheetSet As Boolean = False
        Dim ExlRange As Object
        Dim intSheetStartInd As Integer = -1
        Try
            dtTempView.RowFilter = "SheetName <> '' and SheetName is not null and Row <> 'Static'"
            ' The reset runs and saves only when ErrorSummary is the first sheet, where
            ' UpdateErrorSummary puts it.
            wsheet = objWorkBook.Sheets(1)
            If wsheet.Name = "ErrorSummary" Then
                ' Alerts are off so Excel deletes the sheet without asking for confirmation.
                objExcel.DisplayAlerts = False
                objWorkBook.Sheets("ErrorSummary").Delete()
                objExcel.DisplayAlerts = True

                Me.ProgressBar1.Visible = True
                Me.ProgressBar1.Maximum = dtTempView.Count
                Me.lblStatus.Text = "Resetting Excel Colours and Comments"
                Me.lblStatus.Visible = True
                For i = 0 To dtTempView.Count - 1
                    Me.ProgressBar1.Value = i
                    Me.lblStatus.Text = "Resetting Excel Colours and Comments :" & dtTempView.Item(i)("SheetName").ToString
                    ' The first row always looks its sheet up by name. Later rows reuse the
                    ' current sheet object while the name stays the same.
                    If blnSheetSet = True Then
                        If wsheet.Name.ToString <> dtTempView.Item(i)("SheetName").ToString Then
                            wsheet = objWorkBook.Sheets(dtTempView.Item(i)("SheetName").ToString)
                        End If
                    Else
                        wsheet = objWorkBook.Sheets(dtTempView.Item(i)("SheetName").ToString)
                        blnSheetSet = True
                    End If

                    wsheet.Activate()

                    'Change Added
                    If UCase(dtTempView.Item(i)("Col").ToString) <> "STATIC" Then
                        'End Change Added
                        If UCase(dtTempView.Item(i)("Row").ToString) <> "DETAILS" Then
                            ' Row and Col must parse as integers. Otherwise CInt throws and the
                            ' Catch block ends the program.
                            ExlRange = wsheet.Cells(CInt(dtTempView.Item(i)("Row").ToString), CInt(dtTempView.Item(i)("Col").ToString))
                            ExlRange.Activate()
                            'To check whether the Colour code is already present or not
                            If ExlRange.Interior.ColorIndex = 38 Then
                                wsheet.Unprotect(strWSheetPwd)

                                ExlRange.ClearComments()

                                'Added FCR-218 on 12-Oct-2010
                                If dtTempView.Item(i)("ColourCode").ToString <> "" Then
                                    ExlRange.Interior.ColorIndex = CInt(dtTempView.Item(i)("ColourCode").ToString)
                                Else
                                    ' -4142 is Excel's "no colour" index, so the cell ends up with
                                    ' no fill.
                                    ExlRange.Interior.ColorIndex = -4142
                                End If

                                wsheet.Protect(strWSheetPwd)
                            End If
                        Else
                            If Not IsDBNull(dtTempView.Item(i)("Field1")) Then
                                ' Only the first "ResetExcelSkip" detail row is deferred, because
                                ' intSheetStartInd is no longer -1 after it is set. The rows after
                                ' it are handled first.
                                If dtTempView.Item(i)("Field1").ToString = "ResetExcelSkip" And intSheetStartInd = -1 Then
                                    blnSkipPending = True
                                    intSheetStartInd = i
                                    GoTo NextRow
                                End If
                            End If

                            ' Apostrophes are doubled so that sheet names containing them still
                            ' form a valid filter expression. If no row matches, Item(0) throws.
                            dvSheetName.RowFilter = "Sheetname= '" & dtTempView.Item(i)("SheetName").ToString.Replace("'", "''") & "'"
                            Dim strErrCol As String
                            ' Turns the sheet's column count into the letters of the next column.
                            ' For example, 5 gives "F", and 26 gives "AA".
                            strErrCol = getColumnName(CInt(dvSheetName.Item(0)("Columns").ToString) + 1)
                            HideUnhideColumn(ExlRange, wsheet, strErrCol & ":" & strErrCol, True)
                            ' The filter is cleared so that later lookups on dvSheetName see every
                            ' row.
                            dvSheetName.RowFilter = ""
                            'Hiding the column which was unhide to delete the newly added column
                        End If

                        'Change Added on 08-Nov-2010
                    End If
                    'End Change Added

NextRow:
                    'Changed on 26-Oct-2010
                    If i = dtTempView.Count - 1 And blnSkipPending = True Then
                        blnSkipPending = False
                        ' Replays the deferred row once the last row is reached. For example, if
                        ' index 3 was deferred and Count is 10, i becomes 2 at i = 9, Next raises
                        ' it to 3, and rows 3 to 9 run again.
                        i = intSheetStartInd - 1
                    End If
                    'Changed on 26-Oct-2010

                Next
                ' The workbook is saved only when ErrorSummary was found and the loop finished
                ' without error.
                objWorkBook.Save()
            End If
            releaseObject(ExlRange)
            releaseObject(wsheet)
            Me.ProgressBar1.Value = Me.ProgressBar1.Maximum
        Catch ex As Exception
            ' Any failure shows the message, releases the COM objects and ends the application
            ' with End.
            MessageBox.Show("Reset comments and colour in Excel :-" & ex.Message, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
            KillProcess()
            releaseObject(ExlRange)
            releaseObject(wsheet)
            releaseObject(objWorkBook)
            releaseObject(objExcel)
            End
        End Try

    End Sub
    'Added New sub-procedure on 04-Nov-2010
    Private Sub HideUnhideColumn(ByRef ExlRange As Object, ByRef objWorksheet As Object, ByVal strRange As String, ByVal blnFlag As Boolean)

        '10-nov for FCr # 211

        ExlRange = objWorksheet.Range(strRange)

        ' With blnFlag False, the column is unhidden and widened to 40. ExlRange is ByRef, so the
        ' caller's variable now refers to this column.
        If blnFlag = False Then
            ExlRange.Activate()
            ' To UnProtect the WorkSheet
            objWorksheet.Unprotect(strWSheetPwd)
            ExlRange.EntireColumn.Hidden = blnFlag
            'Changes on 02-Nov-2010 for FCR:186
            ExlRange.EntireColumn.ColumnWidth = 40
            'Protect WorkSheet
            objWorksheet.Protect(strWSheetPwd)

        End If

        ' A hidden column reports a width of 0. The column is deleted only when blnFlag is True
        ' and the column is visible.
        If ExlRange.EntireColumn.ColumnWidth <> 0 And blnFlag = True Then
            ExlRange.Activate()
            ' To UnProtect the WorkSheet
            objWorksheet.Unprotect(strWSheetPwd)
            ExlRange.EntireColumn.delete()

            'Protect WorkSheet
            objWorksheet.Protect(strWSheetPwd)
        End If

    End Sub
#End Region

#End Region

End Class
