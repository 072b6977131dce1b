' Copies values from an older audit workbook into a newer one through Excel automation, fills a
' summary grid from a comma-separated log, and lets the user pick an Excel comment file.
' ExcelToExcel loads a master mapping table and walks the dsDll ExcelVersion rows. For each row it
' finds the master entries with the same parent and element name, then writes either one cell or a
' block of detail rows into the new workbook. Values are read from dsExcel tables named after the
' old sheets, where table row r and column c stand for sheet row r+2 and column c+1. Only one
' worksheet is unprotected at a time, and it is protected again when the target sheet changes and
' before the save.
Imports System.Data.OleDb.OleDbDataAdapter
Imports System.IO
Partial Public Class frmMainForm
    Inherits System.Windows.Forms.Form

#Region "GlobalVariables"

#End Region

    ''' <summary>
    ''' Writes into the workbook at strNewExcelPath using the mappings in dsDll and the old values
    ''' in dsExcel, then saves, cleans up and hides the progress controls on both the success and
    ''' error paths.
    ''' </summary>
    Private Sub ExcelToExcel()
        Dim objAuditWorkSheet As Object
        Dim rngCell As Object
        Try
            StoreExcelProcess()

            objExcel = CreateObject("Excel.Application")
            GetExcelProcess()

            ' UpdateLinks and ReadOnly are both False, so the Save at the end writes back to
            ' strNewExcelPath.
            objWorkBook = objExcel.Workbooks.Open(strNewExcelPath, False, False)


            Dim strNewSheetName As String
            Dim intCellCount As Integer
            Dim intEndRow As Integer
            Dim blnSheetOpen As Boolean
            Dim dvDllDetails As DataView
            Dim dvSheetNames As DataView
            Dim rowSel As String
            Dim colSel As String
            Dim strNewStartRow As String
            Dim elementCount As Integer
            Dim StartRowSel As String
            Dim intLastColumn As Integer
            Dim daMaster As OleDb.OleDbDataAdapter
            Dim strSql As String

            ' Val reads the leading digits of the first four characters, so an assessment year
            ' such as "2014-15" gives 2014 and selects the E2E master. Either query fills the same
            ' "eFilingMaster" table, so the rest of the method does not depend on which one ran.
            If cmbFormNo2.Text = "3CEB" And Val(Mid(cmbAY2.Text, 1, 4)) >= 2014 Then
                strSql = "select * from eFilingMasterE2E"
            Else
                strSql = "select * from eFilingMaster"
            End If
            daMaster = New OleDb.OleDbDataAdapter(strSql, conn)
            daMaster.Fill(dsDll, "eFilingMaster")
            daMaster.Dispose()
            dvDllDetails = New DataView(dsDll.Tables("eFilingMaster"))

            dvSheetNames = New DataView(dsDll.Tables("Sheet Names"))

            ReadExcelData(strOlderExcelPath, dsDll.Tables("OldSheetName"))


            ' Stays False until the first non-blank value opens a target sheet, which decides
            ' whether a sheet switch must protect a previous sheet first.
            blnSheetOpen = False

            Dim strTable As String
            strTable = "ExcelVersion"

            ProgressBar1.Visible = True
            ProgressBar1.Maximum = dsDll.Tables(strTable).Rows.Count
            ProgressBar1.Value = 0

            lblExToExStatus.Visible = True
            lblExToExStatus.Text = "Copying  Excel data"
            Dim startRow As Integer
            Dim nextSheetName As String
            ' Each ExcelVersion row describes where one element sat in the old workbook:
            ' SheetName, ParentName, ElementName, RepeatSequence, Row, Col, StartRow, LastRow and
            ' LastColumn.
            For i = 0 To dsDll.Tables(strTable).Rows.Count - 1
            startRow = 0
            Try
                    ' On the last row, i + 1 is past the end and the Catch sets nextSheetName to
                    ' "".
                    nextSheetName = dsDll.Tables(strTable).Rows(i + 1).Item("SheetName").ToString
                Catch ex As Exception
                    nextSheetName = ""
            End Try
                strNewSheetName = dsDll.Tables(strTable).Rows(i).Item("SheetName").ToString
                ' Marks the last row of a run of rows with the same sheet, if it has a LastColumn.
                ' For example, with rows 3 and 4 on sheet "A" and row 5 on "B", i = 4 gives
                ' startRow 4. Because startRow holds i itself, row 0 never passes the startRow > 0
                ' test below.
                If nextSheetName <> strNewSheetName And dsDll.Tables(strTable).Rows(i).Item("LastColumn").ToString <> "" Then
                    startRow = i
                End If
                ProgressBar1.Value = ProgressBar1.Value + 1
                lblExToExStatus.Text = "Copying Excel Data : " + strNewSheetName
                If strNewSheetName = "" Then
                Else
                    If cmbFormNo2.Text = "3CEB" Then
                        If strSheetname <> "Instructions" And strSheetname <> "Form3CEB" And strSheetname <> "Annexure PART B & PART C" And strSheetname <> "4" And strSheetname <> "10" And strSheetname <> "Comments" Then
                            If startRow > 0 Then
                                ' Copies the column just past the first LastColumn columns of
                                ' every old row from StartRow onward. For example, StartRow 6 and
                                ' LastColumn 4 start at table row 4 and read item 4, writing to
                                ' sheet cell (row + 2, 5).
                                For row As Integer = CInt(dsDll.Tables(strTable).Rows(i).Item("StartRow").ToString) - 2 To dsExcel.Tables(strNewSheetName).Rows.Count - 1
                                    If dsExcel.Tables(strNewSheetName).Rows(row).Item(CInt(Val(dsDll.Tables(strTable).Rows(i).Item("LastColumn").ToString))).ToString <> "" Then
                                        strExlValue = dsExcel.Tables(strNewSheetName).Rows(row).Item(CInt(Val(dsDll.Tables(strTable).Rows(i).Item("LastColumn").ToString))).ToString
                                        rngCell = objAuditWorkSheet.Cells(row + 2, Val(dsDll.Tables(strTable).Rows(i).Item("LastColumn").ToString) + 1)
                                        rngCell.value = strExlValue
                                    End If
                                Next
                            End If
                        End If
                    End If
                    ' Only master entries with colour code 24, blank or null take part. If the
                    ' parent and element name match more than one entry, RepeatSequence narrows
                    ' the match to the one for this repeat.
                    dvDllDetails.RowFilter = "ParentName = '" & dsDll.Tables(strTable).Rows(i).Item("ParentName").ToString & "' and ElementName ='" & dsDll.Tables(strTable).Rows(i).Item("ElementName").ToString & "' and (colourcode = '24' or colourcode ='' or colourcode is null)"
                    If dvDllDetails.Count > 1 Then
                        dvDllDetails.RowFilter = "ParentName = '" & dsDll.Tables(strTable).Rows(i).Item("ParentName").ToString & "' and ElementName ='" & dsDll.Tables(strTable).Rows(i).Item("ElementName").ToString & "' and RepeatSequence ='" & dsDll.Tables(strTable).Rows(i).Item("RepeatSequence").ToString & "'  and (colourcode = '24' or colourcode ='' or colourcode is null)"
                    End If

                    For j = 0 To dvDllDetails.Count - 1
                        ' Row, Col and StartRow here give the position in the old sheet. The
                        ' master entry read below gives the position in the new sheet.
                        rowSel = dsDll.Tables(strTable).Rows(i).Item("Row").ToString
                        colSel = dsDll.Tables(strTable).Rows(i).Item("Col").ToString
                        StartRowSel = dsDll.Tables(strTable).Rows(i).Item("StartRow").ToString
                        intLastColumn = Val(dsDll.Tables(strTable).Rows(i).Item("LastColumn").ToString)
                        If dsDll.Tables(strTable).Rows(i).Item("LastRow").ToString <> "" Then
                            ' LastRow counts rows from StartRow. LastRow 20 with StartRow 6 ends at
                            ' sheet row 25, table row 23, so the limit is 24, one past it. A blank
                            ' LastRow means every row of the old sheet's table.
                            elementCount = Val(dsDll.Tables(strTable).Rows(i).Item("LastRow").ToString) + Val(StartRowSel) - 2
                        ElseIf dsExcel.Tables.Contains(strNewSheetName) Then
                            elementCount = dsExcel.Tables(strNewSheetName).Rows.Count
                        End If

                        mRowNo = dvDllDetails(j).Item("Row").ToString
                        mColNo = dvDllDetails(j).Item("Col").ToString
                        strNewStartRow = dvDllDetails(j).Item("StartRow").ToString
                        strSheetname = dvDllDetails(j).Item("SheetName").ToString
                        ' Looks up the target sheet in "Sheet Names". When no entry is found,
                        ' intCellCount and intEndRow keep the values from the previous mapping.
                        dvSheetNames.RowFilter = "SheetName='" & strSheetname & "'"

                        If dvSheetNames.Count > 0 Then
                            intCellCount = Val(dvSheetNames(0).Item("LastColumn").ToString)
                            If dvSheetNames(0).Item("LastRow").ToString <> "" Then
                                ' Derived the same way as elementCount, but using the new sheet's
                                ' StartRow and the Sheet Names LastRow. The smaller of the two
                                ' limits is applied before a detail block is copied.
                                intEndRow = Val(dvSheetNames(0).Item("LastRow").ToString) + Val(strNewStartRow) - 2
                            ElseIf dsExcel.Tables.Contains(strNewSheetName) Then
                                intEndRow = dsExcel.Tables(strNewSheetName).Rows.Count
                            End If
                        End If
                        ' Clears the filter so the next lookup starts from the whole table.
                        dvSheetNames.RowFilter = ""

                        ' Numeric Row values mean a single cell. For example, rowSel 5 and colSel
                        ' 3 read table row 3, item 2, and the value goes to cell (mRowNo, mColNo)
                        ' of the target sheet.
                        If IsNumeric(rowSel) And IsNumeric(mRowNo) Then
                            If dsExcel.Tables.Contains(strNewSheetName) Then

                                ' Date-validated cells are rewritten as yyyy-MM-dd. Text that does
                                ' not parse as a date becomes "" and is therefore not written.
                                If UCase(dvDllDetails(j).Item("Validation").ToString) = "DATE" Then
                                    If IsDate(dsExcel.Tables(strNewSheetName).Rows(CInt(rowSel) - 2).Item(CInt(colSel) - 1).ToString) Then
                                        strExlValue = Format(Convert.ToDateTime(dsExcel.Tables(strNewSheetName).Rows(CInt(rowSel) - 2).Item(CInt(colSel) - 1).ToString), "yyyy-MM-dd")
                                    Else
                                        strExlValue = ""
                                    End If
                                Else

                                    strExlValue = dsExcel.Tables(strNewSheetName).Rows(CInt(rowSel) - 2).Item(CInt(colSel) - 1).ToString
                                End If

                                ' Blank values are skipped, so the new workbook keeps whatever the
                                ' cell already holds.
                                If strExlValue <> "" Then
                                    If blnSheetOpen = True Then
                                        ' Switching sheets protects the current one before
                                        ' unprotecting the next, so at most one sheet is left
                                        ' unprotected at any moment.
                                        If objAuditWorkSheet.Name.ToString <> strSheetname Then
                                            objAuditWorkSheet.Protect(strWSheetPwd)
                                            objAuditWorkSheet = objWorkBook.Sheets(strSheetname)
                                            objAuditWorkSheet.Unprotect(strWSheetPwd)
                                        End If
                                    Else
                                        objAuditWorkSheet = objWorkBook.Sheets(strSheetname)
                                        objAuditWorkSheet.Unprotect(strWSheetPwd)
                                        blnSheetOpen = True
                                    End If

                                    rngCell = objAuditWorkSheet.Cells(Val(mRowNo), Val(mColNo))
                                    rngCell.value = strExlValue

                                End If
                            End If
                        Else
                            ' A Row of "DETAILS" on both sides means a block of rows copied one
                            ' column at a time. A non-numeric start row or column skips this
                            ' mapping through NextMapping.
                            If UCase(rowSel) = "DETAILS" And UCase(mRowNo) = "DETAILS" Then
                                If Not IsNumeric(strNewStartRow) Or Not IsNumeric(StartRowSel) Or Not IsNumeric(mColNo) Then
                                    GoTo NextMapping
                                End If
                                ' Stops the copy at whichever limit is smaller, the old table's or
                                ' the new sheet's.
                                If intEndRow > elementCount Then
                                    intEndRow = elementCount
                                End If
                                If dsExcel.Tables.Contains(strNewSheetName) Then
                                    ' Starts at the old block's first table row (StartRowSel - 2).
                                    ' The loop stops early at the first row whose checked columns
                                    ' are all blank or "(Select)".
                                    For row As Integer = CInt(StartRowSel) - 2 To intEndRow - 1
                                        Dim blnHasValue As Boolean = False
                                        ' A row continues the block only if one of its first
                                        ' intLastColumn columns is neither blank nor "(Select)".
                                        ' The first row failing this ends the block. With
                                        ' intLastColumn 4, columns 0-3 are checked.
                                        For col As Integer = 0 To intLastColumn - 1
                                            If Trim(dsExcel.Tables(strNewSheetName).Rows(row).Item(col).ToString) <> "" And Trim(dsExcel.Tables(strNewSheetName).Rows(row).Item(col).ToString) <> "(Select)" Then
                                                blnHasValue = True
                                                Exit For
                                            End If
                                        Next
                                        If Not blnHasValue = True Then Exit For
                                        ' Applies the same date rule as the single-cell case to
                                        ' each row of the block.
                                        If UCase(dvDllDetails(j).Item("Validation").ToString) = "DATE" Then
                                            If IsDate(dsExcel.Tables(strNewSheetName).Rows(row).Item(CInt(colSel) - 1).ToString) Then
                                                strExlValue = Format(Convert.ToDateTime(dsExcel.Tables(strNewSheetName).Rows(row).Item(CInt(colSel) - 1).ToString), "yyyy-MM-dd")
                                            Else
                                                strExlValue = ""
                                            End If
                                        Else
                                            strExlValue = dsExcel.Tables(strNewSheetName).Rows(row).Item(CInt(colSel) - 1).ToString
                                        End If

                                        If strExlValue <> "" Then
                                            If blnSheetOpen = True Then
                                                If objAuditWorkSheet.Name.ToString <> strSheetname Then
                                                    objAuditWorkSheet.Protect(strWSheetPwd)
                                                    objAuditWorkSheet = objWorkBook.Sheets(strSheetname)
                                                    objAuditWorkSheet.Unprotect(strWSheetPwd)
                                                End If
                                            Else
                                                objAuditWorkSheet = objWorkBook.Sheets(strSheetname)
                                                objAuditWorkSheet.Unprotect(strWSheetPwd)
                                                blnSheetOpen = True
                                            End If
                                            ' Shifts each row from the old block start to the new
                                            ' one. For example, with StartRowSel 6 and new
                                            ' StartRow 8, table row 4 (old sheet row 6) goes to 4
                                            ' - 6 + 8 + 2 = sheet row 8.
                                            rngCell = objAuditWorkSheet.Cells(Val(row - Val(StartRowSel) + Val(strNewStartRow) + 2), Val(mColNo))
                                            rngCell.value = strExlValue
                                        End If
                                    Next
                                End If
NextMapping:
                            End If
                        End If
                    Next
                End If
            Next
            ' Protects the sheet still unprotected from the last write, if any, then saves to the
            ' path it was opened from.
            If objAuditWorkSheet IsNot Nothing Then objAuditWorkSheet.Protect(strWSheetPwd)
            ' Saves in place, keeping the format and path of the opened file.
            objWorkBook.Save()

            ProgressBar1.Visible = False
            lblExToExStatus.Text = ""
            lblExToExStatus.Visible = False
            ' Cleanup runs after the save and matches the cleanup in the Catch block.
            KillProcess()
            releaseObject(objAuditWorkSheet)
            releaseObject(rngCell)
            releaseObject(objWorkBook)
            releaseObject(objExcel)

        Catch ex As Exception
            ' After the message and cleanup, the End statement below stops the whole application
            ' rather than returning to the form.
            MessageBox.Show("Copying :-" & ex.Message, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)

            ProgressBar1.Visible = False
            lblExToExStatus.Text = ""
            lblExToExStatus.Visible = False
            KillProcess()
            releaseObject(objAuditWorkSheet)
            releaseObject(rngCell)
            releaseObject(objWorkBook)
            releaseObject(objExcel)
            End
        End Try

    End Sub
    ''' <summary>
    ''' Fills dgSummary from a comma-separated log named Interop.XMLSuccess.dll in the application
    ''' folder, newest entries first, and shows the count in lblTotatLogCount.
    ''' </summary>
    Private Sub ReadLog()

        ' A missing log file only produces an information message, and the grid keeps its current
        ' contents.
        If (Not (System.IO.File.Exists(strAppPath & "\Interop.XMLSuccess.dll"))) Then
            MessageBox.Show("XML has not been generated yet.", strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else

            Dim splstring() As String
            Dim SValues As StreamReader
            Dim newstring As String
            dgSummary.DataSource = Nothing
            Dim dtSummary As New DataTable
            Dim dcSummary1 As DataColumn
            dcSummary1 = New DataColumn()
            dcSummary1.ColumnName = "Date"
            dcSummary1.Caption = "Date"
            ' Typed as DateTime so that the descending sort orders entries by date rather than as
            ' text. Each first field must therefore parse as a date.
            dcSummary1.DataType = System.Type.GetType("System.DateTime")
            Dim dcSummary2 As New DataColumn
            dcSummary2.ColumnName = "Form No"
            dcSummary2.Caption = "Form No"
            Dim dcSummary3 As New DataColumn
            dcSummary3.ColumnName = "Name"
            dcSummary3.Caption = "Name"
            Dim dcSummary4 As New DataColumn
            dcSummary4.ColumnName = "PAN"
            dcSummary4.Caption = "PAN"
            Dim dcSummary5 As New DataColumn
            dcSummary5.ColumnName = "AssessmentYr"
            dcSummary5.Caption = "AssessmentYr"

            dtSummary.Columns.Add(dcSummary1)
            dtSummary.Columns.Add(dcSummary2)
            dtSummary.Columns.Add(dcSummary3)
            dtSummary.Columns.Add(dcSummary4)
            dtSummary.Columns.Add(dcSummary5)
            SValues = New StreamReader(strAppPath & "\Interop.XMLSuccess.dll")
            Do While SValues.EndOfStream <> True
                newstring = SValues.ReadLine
                splstring = newstring.Split(",")

                ' Field order in the log is date, PAN, name, assessment year, form number, and the
                ' fields are rearranged here to match the column order. Each line needs at least
                ' five fields, otherwise the index raises an exception.
                dtSummary.Rows.Add(splstring(0), splstring(4), splstring(2), splstring(1), splstring(3))

            Loop
            SValues.Close()

            dgSummary.DataSource = dtSummary
            ' Sorts on the Date column, descending, so the latest entry appears first.
            dgSummary.Sort(dgSummary.Columns(0), System.ComponentModel.ListSortDirection.Descending)
            dgSummary.ScrollBars = ScrollBars.Both
            dgSummary.AutoResizeColumns()
            lblTotatLogCount.Text = dgSummary.RowCount.ToString
        End If
    End Sub
    ''' <summary>
    ''' Lets the user choose an .xls file and stores its trimmed path in strExcelPath as well as
    ''' showing it in txtExcelCommentPath.
    ''' </summary>
    Private Sub btnBrowseExcelComment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim dlg As New OpenFileDialog()
            dlg.Filter = "Excel File (*.xls)|*.xls"
            ' Cancelling the dialog leaves both the text box and strExcelPath unchanged.
            If dlg.ShowDialog() = DialogResult.OK Then
                Cursor = Cursors.WaitCursor
                txtExcelCommentPath.Text = dlg.FileName
                strExcelPath = Trim(txtExcelCommentPath.Text)
                Cursor = Cursors.Default
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
