' Writes validation errors from dtTempView back into the Excel workbook at strExcelPath and adds a
' summary sheet. Each error row either gets a cell comment at its Row/Col cell, or, when Row is
' "DETAILS", gets messages written into a column just after the sheet's data. A Hashtable counts
' errors per sheet, and those counts become a new ErrorSummary sheet with a hyperlink to each
' sheet. Every edit is wrapped in Unprotect/Protect with strWSheetPwd. KillProcess and
' releaseObject run on both the success path and the failure path.
Imports System.IO

Partial Public Class frmGeneralInfo
    Inherits System.Windows.Forms.Form


    'TO UPDATE ERROR IN SUMMARY SHEET
    Private Sub UpdateErrorSummary()
        Dim xlsWSheet As Object
        Dim xlsCel As Object
        Dim strErrCol As String
        Dim strErrColNo As String


        ' Keys are sheet names and values are running error counts; both kinds of error row
        ' increment the same entry.
        Dim htSheetErr As New Hashtable
        Dim intCnt As Integer
        ' The first row always fetches its sheet; later rows fetch a sheet only when the sheet
        ' name changes.
        Dim blnSheetSet As Boolean = False

        Try
            ' Keeps only rows with a non-empty ErrDesc; the filter is cleared only after a
            ' successful save.
            dtTempView.RowFilter = "ErrDesc <> '' and ErrDesc is not null"

            StoreExcelProcess()
            objExcel = CreateObject("Excel.Application")
            GetExcelProcess()
            'WORKBOOK
            objWorkBook = objExcel.Workbooks.Open(strExcelPath, False, False)
            For i = 0 To dtTempView.Count - 1
                If blnSheetSet = True Then
                    If xlsWSheet.Name.ToString <> dtTempView(i).Item("SheetName").ToString Then
                        xlsWSheet = objWorkBook.Sheets(dtTempView(i).Item("SheetName").ToString)
                    End If
                Else
                    xlsWSheet = objWorkBook.Sheets(dtTempView(i).Item("SheetName").ToString)
                    blnSheetSet = True
                End If

                xlsWSheet.Activate()
                'Static cell Error found 
                If UCase(dtTempView(i).Item("Row").ToString) <> "STATIC" And UCase(dtTempView(i).Item("Col").ToString) <> "STATIC" Then
                    If UCase(dtTempView(i).Item("Row").ToString) <> "DETAILS" Then
                        If htSheetErr.ContainsKey(dtTempView(i).Item("SheetName").ToString) Then
                            intCnt = CInt(htSheetErr.Item(dtTempView(i).Item("SheetName").ToString)) + 1
                            htSheetErr.Item(dtTempView(i).Item("SheetName").ToString) = intCnt
                        Else
                            intCnt = 1
                            htSheetErr.Add(dtTempView(i).Item("SheetName").ToString, intCnt)
                        End If

                        ' Row and Col must parse as integers here; a non-numeric value throws into
                        ' Catch and stops all remaining rows.
                        xlsCel = xlsWSheet.Cells(CInt(dtTempView(i).Item("Row").ToString), CInt(dtTempView(i).Item("Col").ToString))
                        xlsCel.Activate()
                        ' The sheet is unprotected only while the cell is edited, then protected
                        ' again.
                        xlsWSheet.Unprotect(strWSheetPwd)
                        ' Existing comments are cleared first because AddComment raises an error
                        ' on a cell that already has one.
                        xlsCel.ClearComments()
                        xlsCel.AddComment()
                        ' ColorIndex 38 marks error cells, while 20 marks header cells throughout.
                        xlsCel.Interior.ColorIndex = 38
                        xlsCel.Comment.Text(dtTempView(i).Item("ErrDesc").ToString)
                        xlsWSheet.Protect(strWSheetPwd)

                    Else
                        ' ErrRows holds comma-separated row numbers, and each listed row gets its
                        ' own message.
                        Dim strArrErrRows() As String = dtTempView(i).Item("ErrRows").ToString.Split(","c)
                        ' Doubling single quotes escapes them in the RowFilter expression; if no
                        ' row matches, dvSheetName(0) throws.
                        dvSheetName.RowFilter = "Sheetname= '" & dtTempView(i).Item("SheetName").ToString.Replace("'", "''") & "'"

                        ' Column letters of the one after the sheet's last data column: Columns = 3
                        ' gives "D", and Columns = 26 gives "AA".
                        strErrCol = getColumnName(CInt(dvSheetName(0).Item("Columns").ToString) + 1)
                        ' The numeric index of the same column, used with Cells below.
                        strErrColNo = CInt(dvSheetName(0).Item("Columns").ToString) + 1
                        HideUnhideColumn(xlsCel, xlsWSheet, _
                            strErrCol & "1:" & strErrCol & "65536", False)

                        ' Because subtraction binds tighter than &, StartRow = 10 with strErrCol
                        ' "D" gives the header range D6:D9.
                        xlsCel = xlsWSheet.Range(strErrCol _
                                    & CInt(dvSheetName(0).Item("StartRow").ToString) - 4 _
                                    & ":" & strErrCol & CInt(dvSheetName(0).Item("StartRow").ToString) - 1)

                        xlsCel.Activate()
                        xlsWSheet.Unprotect(strWSheetPwd)

                        xlsCel.Interior.ColorIndex = 20
                        xlsCel.merge()
                        xlsCel.Font.Bold = True
                        xlsCel.value = "Error Description"
                        ' -4108 is Excel's xlCenter alignment constant.
                        xlsCel.HorizontalAlignment = -4108

                        xlsWSheet.Protect(strWSheetPwd)
                        ' Each listed row adds one to the sheet's error total.
                        For j = 0 To strArrErrRows.Length - 1
                            If htSheetErr.ContainsKey(dtTempView(i).Item("SheetName").ToString) Then
                                intCnt = CInt(htSheetErr.Item(dtTempView(i).Item("SheetName").ToString)) + 1
                                htSheetErr.Item(dtTempView(i).Item("SheetName").ToString) = intCnt
                            Else
                                intCnt = 1
                                htSheetErr.Add(dtTempView(i).Item("SheetName").ToString, intCnt)
                            End If

                            xlsCel = xlsWSheet.Cells(CInt(strArrErrRows(j)), CInt(strErrColNo))
                            xlsCel.Activate()
                            xlsWSheet.Unprotect(strWSheetPwd)
                            xlsCel.Interior.ColorIndex = 38
                            ' Several column errors on one row build up: the first writes "Column
                            ' No. 3 : ...", and a later one appends a line break and "Column No. 5
                            ' : ...".
                            If System.Convert.ToString(xlsCel.value) = "" Then
                                xlsCel.value = "Column No. " & dtTempView(i).Item("Col").ToString & " : " & dtTempView(i).Item("ErrDesc").ToString
                            Else
                                xlsCel.value = System.Convert.ToString(xlsCel.value) & vbCrLf & "Column No. " & dtTempView(i).Item("Col").ToString & " : " & dtTempView(i).Item("ErrDesc").ToString
                            End If

                            xlsWSheet.Protect(strWSheetPwd)
                        Next

                        ' Resets the filter so the next DETAILS row starts from the full view.
                        dvSheetName.RowFilter = ""
                    End If
                End If
            Next
            'SUMMARY OF ERROR SHEET IN EXCEL FILE
            xlsWSheet = objWorkBook.Sheets(1)
            xlsWSheet.Activate()

            xlsWSheet = objWorkBook.Sheets.Add
            xlsWSheet.Activate()
            ' Renaming fails if an ErrorSummary sheet already exists, which sends control to
            ' Catch.
            xlsWSheet.name = "ErrorSummary"

            xlsWSheet.Cells(1, 1).value = "Links for Error Sheet"
            xlsWSheet.Cells(1, 2).value = "Error Count"

            ' l starts at the header row, and after the loop it equals the last filled row, which
            ' sizes the range below.
            Dim l As Long = 1
            For Each pair As DictionaryEntry In htSheetErr
                l = l + 1
                xlsWSheet.Cells(l, 1).value = pair.Key
                ' The sheet name is quoted in the SubAddress so that names with spaces still link.
                xlsWSheet.Hyperlinks.Add(xlsWSheet.Cells(l, 1), "", "'" & pair.Key & "'!A1")
                xlsWSheet.Cells(l, 2).value = pair.Value
            Next pair

            xlsCel = xlsWSheet.Range("A1:B1")
            xlsCel.Activate()
            xlsCel.Interior.ColorIndex = 20
            xlsCel.Font.Bold = True
            xlsCel.HorizontalAlignment = -4108

            xlsCel = xlsWSheet.Range("A1:B" & l)
            xlsCel.EntireColumn.AutoFit()
            ' The summary sheet is protected with the same password as the data sheets.
            xlsWSheet.Protect(strWSheetPwd)
            'END

            objWorkBook.Save()
            dtTempView.RowFilter = ""

            KillProcess()

            releaseObject(xlsCel)
            releaseObject(xlsWSheet)
            releaseObject(objWorkBook)
            releaseObject(objExcel)


        Catch ex As Exception
            ' The workbook is not saved on this path, so edits already made are discarded when
            ' Excel is closed.
            MessageBox.Show("Updating Error in Excel :-" & ex.Message, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)


            KillProcess()

            releaseObject(xlsCel)
            releaseObject(xlsWSheet)
            releaseObject(objWorkBook)
            releaseObject(objExcel)
        End Try
    End Sub

End Class
