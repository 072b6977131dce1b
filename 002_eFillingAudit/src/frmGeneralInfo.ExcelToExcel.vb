' Copies values from an older workbook into a newer one through Excel automation, and separately
' renames selected XML elements while copying a text file line by line. ExcelToExcel loads the
' eFilingMaster mapping table and pairs each ExcelVersion entry with its master rows by ParentName
' and ElementName. It then writes either one cell or a run of detail rows into the workbook at
' strNewExcelPath, reading source values from the dsExcel table named after the entry's SheetName.
' Worksheets are unprotected only while they are being written, and they are protected again
' before the code switches sheets or saves. ManupulateXMlForSectionCode streams one file to
' another, renaming SectionCode inside Annexure blocks and UniqueId inside
' ListAssociatedEnterprises blocks.
Imports System.Data.OleDb
Imports Microsoft.Office.Interop
Imports System.IO

Partial Public Class frmGeneralInfo

    ''' <summary>
    ''' The workbook is saved only once, after every entry has been processed, so a failure partway
    ''' leaves the file unsaved.
    ''' </summary>
    Private Sub ExcelToExcel()
        Dim objRange As Object
        Dim objWorksheet As Object
        Dim LastColumn As Integer
        Dim LastRow As Integer
        Dim InputRow As String
        Dim inputCol As String
        Dim strValue As String
        Dim strTableName As String
        Dim StartRowOutput As String
        Dim dbAdpt As OleDbDataAdapter
        Dim dvMaster As DataView
        Dim dvSheetNames As DataView
        Dim StartRowInput As String
        Dim LastColumnOut As Integer
        Dim LastRowOut As Integer
        Dim intRowIndex As Integer
        Dim startColumn As Integer

        Try

            ' StoreExcelProcess and GetExcelProcess are called on either side of the creation of
            ' the Excel instance, and KillProcess runs on both the success path and the error
            ' path.
            StoreExcelProcess()
            objExcel = CreateObject("Excel.Application")
            GetExcelProcess()

            objWorkBook = objExcel.Workbooks.Open(strNewExcelPath, False, False)


            ' eFilingMaster supplies the output coordinates (Row, Col, StartRow, SheetName) and
            ' the Validation flag for each element.
            dbAdpt = New OleDbDataAdapter("select * from eFilingMaster", conn)
            dbAdpt.Fill(dsDll, "eFilingMaster")
            dbAdpt.Dispose()

            dvMaster = New DataView(dsDll.Tables("eFilingMaster"))
            ' Sheet Names is not filled here, so it must already be in dsDll; it holds LastColumn
            ' and LastRow for each output sheet.
            dvSheetNames = New DataView(dsDll.Tables("Sheet Names"))

            ReadExcelData(strOlderExcelPath, dsDll.Tables("OldSheetName"))

            Dim blnSheetOpen As Boolean = False
            strTableName = "ExcelVersion"
            ProgressBar1.Visible = True
            ProgressBar1.Maximum = dsDll.Tables(strTableName).Rows.Count
            ProgressBar1.Value = 0
            lblStatus.Visible = True
            lblStatus.Text = "Copying  Excel data"

            ' Each ExcelVersion row gives one element's position in the old workbook. The progress
            ' bar advances once for each row, including rows skipped because SheetName is blank.
            For i = 0 To dsDll.Tables(strTableName).Rows.Count - 1
                strValue = dsDll.Tables(strTableName).Rows(i)("SheetName").ToString

                ProgressBar1.Value = ProgressBar1.Value + 1
                lblStatus.Text = "Copying Excel Data : " & strValue

                If strValue = "" Then
                    Continue For
                End If

                ' Only master rows whose colourcode is '24', blank or null are candidates. When an
                ' element matches more than once, the filter is narrowed by RepeatSequence so that
                ' each repeat maps to its own output cell. If the narrowed filter still matches
                ' several rows, each of them is written.
                dvMaster.RowFilter = "ParentName = '" & dsDll.Tables(strTableName).Rows(i)("ParentName").ToString() & "' and ElementName ='" & dsDll.Tables(strTableName).Rows(i)("ElementName").ToString() & "' and (colourcode = '24' or colourcode ='' or colourcode is null)"

                If dvMaster.Count > 1 Then
                    dvMaster.RowFilter = "ParentName = '" & dsDll.Tables(strTableName).Rows(i)("ParentName").ToString() & "' and ElementName ='" & dsDll.Tables(strTableName).Rows(i)("ElementName").ToString() & "' and RepeatSequence ='" & dsDll.Tables(strTableName).Rows(i)("RepeatSequence").ToString() & "'  and (colourcode = '24' or colourcode ='' or colourcode is null)"
                End If


                For j = 0 To dvMaster.Count - 1
                    InputRow = dsDll.Tables(strTableName).Rows(i)("Row").ToString
                    inputCol = dsDll.Tables(strTableName).Rows(i)("Col").ToString
                    StartRowInput = dsDll.Tables(strTableName).Rows(i)("StartRow").ToString

                    ' LastColumnOut limits the columns that are scanned when deciding whether a
                    ' detail row is empty.
                    LastColumnOut = Val(dsDll.Tables(strTableName).Rows(i)("LastColumn").ToString)
                    If Not dsDll.Tables(strTableName).Rows(i)("LastRow").ToString = "" Then
                        ' LastRow counts rows from StartRow, so LastRow 20 with StartRow 10 gives
                        ' a last sheet row of 29, table row 27, and the limit 28 one past it. When
                        ' LastRow is blank, every row of the source table is allowed.
                        LastRowOut = CInt(Val(dsDll.Tables(strTableName).Rows(i)("LastRow").ToString) + Val(StartRowInput) - 2)
                    ElseIf dsExcel.Tables.Contains(strValue) Then
                        LastRowOut = dsExcel.Tables(strValue).Rows.Count
                    End If

                    ' The output position comes from the master row, and the input position comes
                    ' from the ExcelVersion row.
                    mRowNo = dvMaster.Item(j)("Row").ToString
                    mColNo = dvMaster.Item(j)("Col").ToString
                    StartRowOutput = dvMaster.Item(j)("StartRow").ToString
                    strSheetname = dvMaster.Item(j)("SheetName").ToString

                    dvSheetNames.RowFilter = "SheetName='" & strSheetname & "'"

                    If dvSheetNames.Count > 0 Then
                        LastColumn = Val(dvSheetNames(0)("LastColumn").ToString)
                        If Not dvSheetNames(0)("LastRow").ToString = "" Then
                            ' Uses the same arithmetic as LastRowOut, but with the output
                            ' StartRow. When LastRow is blank, the source table's row count is
                            ' used, as on the input side.
                            LastRow = CInt(Val(dvSheetNames(0)("LastRow").ToString) + Val(StartRowOutput) - 2)
                        ElseIf dsExcel.Tables.Contains(strValue) Then
                            LastRow = dsExcel.Tables(strValue).Rows.Count
                        End If

                    End If

                    dvSheetNames.RowFilter = ""

                    ' A numeric Row on both sides means a single cell is copied. Sheet row 5,
                    ' column 4 reads table row 3, column index 3.
                    If IsNumeric(InputRow) And IsNumeric(mRowNo) Then

                        If dsExcel.Tables.Contains(strValue) Then
                            If UCase(dvMaster.Item(j)("Validation").ToString) = "DATE" Then
                                ' Dates are rewritten as yyyy-MM-dd. A value that does not parse
                                ' becomes empty and is not written, so the target cell keeps its
                                ' current content.
                                If IsDate(dsExcel.Tables(strValue).Rows(CInt(InputRow) - 2).Item(CInt(inputCol) - 1).ToString) Then
                                    strExlValue = Format(Convert.ToDateTime(dsExcel.Tables(strValue).Rows(CInt(InputRow) - 2).Item(CInt(inputCol) - 1).ToString), "yyyy-MM-dd")
                                Else
                                    strExlValue = ""
                                End If
                            Else
                                strExlValue = dsExcel.Tables(strValue).Rows(CInt(InputRow) - 2).Item(CInt(inputCol) - 1).ToString
                            End If

                            ' Empty values never touch the workbook, and the first non-empty value
                            ' is what unprotects the first sheet.
                            If strExlValue <> "" Then

                                ' Only one worksheet is unprotected at a time, because moving to
                                ' another sheet protects the current one first. blnSheetOpen
                                ' records whether objWorksheet has been set yet.
                                If blnSheetOpen = True Then
                                    If Not objWorksheet.Name.ToString = strSheetname Then
                                        objWorksheet.Protect(strWSheetPwd)
                                        objWorksheet = CType(objWorkBook.Sheets(strSheetname), Excel.Worksheet)
                                        objWorksheet.Unprotect(strWSheetPwd)

                                    End If
                                Else

                                    objWorksheet = CType(objWorkBook.Sheets(strSheetname), Excel.Worksheet)
                                    objWorksheet.Unprotect(strWSheetPwd)
                                    blnSheetOpen = True

                                End If

                                objRange = CType(objWorksheet.Cells(Val(mRowNo), Val(mColNo)), Excel.Range)
                                objRange.value = strExlValue
                            End If
                        End If
                    ElseIf UCase(InputRow) = "DETAILS" And UCase(mRowNo) = "DETAILS" Then
                        ' Reached when both Row values are DETAILS in any letter case. Other
                        ' combinations, such as numeric on one side only, copy nothing. Both
                        ' StartRow values must be numeric to place the rows.
                        If Not IsNumeric(StartRowOutput) Or Not IsNumeric(StartRowInput) Then
                            Continue For
                        End If

                        ' The copy stops at the smaller of the two limits. With LastRow 29 and
                        ' LastRowOut 27, the last table row read is 26.
                        If LastRow > LastRowOut Then
                            LastRow = LastRowOut
                        End If

                        If dsExcel.Tables.Contains(strValue) Then
                            ' The copy starts at table row StartRowInput - 2, so StartRow 10
                            ' begins at table row 8, the same offset that single cells use.
                            For intRowIndex = CInt(StartRowInput) - 2 To LastRow - 1


                                Dim blnRowHasValue As Boolean = False
                                ' A row counts as filled when any of its first LastColumnOut
                                ' columns holds something other than blanks or "(Select)". The
                                ' first row with no such column ends the copy for this element,
                                ' even if later rows have data.
                                For startColumn = 0 To LastColumnOut - 1
                                    If Not Trim(dsExcel.Tables(strValue).Rows(intRowIndex).Item(startColumn).ToString) = "" And Not Trim(dsExcel.Tables(strValue).Rows(intRowIndex).Item(startColumn).ToString) = "(Select)" Then
                                        blnRowHasValue = True
                                        Exit For
                                    End If

                                Next
                                If blnRowHasValue = False Then

                                    Exit For

                                End If

                                If UCase(dvMaster.Item(j)("Validation").ToString) = "DATE" Then
                                    If IsDate(dsExcel.Tables(strValue).Rows(intRowIndex).Item(CInt(inputCol) - 1).ToString) Then
                                        strExlValue = Format(Convert.ToDateTime(dsExcel.Tables(strValue).Rows(intRowIndex).Item(CInt(inputCol) - 1).ToString), "yyyy-MM-dd")
                                    Else
                                        strExlValue = ""
                                    End If
                                Else
                                    strExlValue = dsExcel.Tables(strValue).Rows(intRowIndex).Item(CInt(inputCol) - 1).ToString
                                End If

                                If strExlValue <> "" Then


                                    If blnSheetOpen = True Then
                                        If Not objWorksheet.Name.ToString = strSheetname Then
                                            objWorksheet.Protect(strWSheetPwd)
                                            objWorksheet = CType(objWorkBook.Sheets(strSheetname), Excel.Worksheet)
                                            objWorksheet.Unprotect(strWSheetPwd)

                                        End If
                                    Else

                                        objWorksheet = CType(objWorkBook.Sheets(strSheetname), Excel.Worksheet)
                                        objWorksheet.Unprotect(strWSheetPwd)
                                        blnSheetOpen = True

                                    End If

                                    ' Maps the source row back to the output sheet with the same
                                    ' offset. With StartRow 10 in and 6 out, the first pass has
                                    ' intRowIndex 8, so 8 - 10 + 6 + 2 = 6 and the first detail row
                                    ' lands on the output StartRow.
                                    objRange = CType(objWorksheet.Cells(Val(intRowIndex - Val(StartRowInput) + Val(StartRowOutput) + 2), Val(mColNo)), Excel.Range)
                                    objRange.value = strExlValue


                                End If

                            Next
                        End If

                    End If

                Next
            Next

            ' Only the sheet still open needs protecting here, because each earlier sheet was
            ' protected when the code switched away from it.
            If blnSheetOpen Then objWorksheet.Protect(strWSheetPwd)
            objWorkBook.Save()
            ProgressBar1.Visible = False
            lblStatus.Text = ""
            lblStatus.Visible = False
            ' KillProcess runs before the COM references are released.
            KillProcess()

            releaseObject(objWorksheet)
            releaseObject(objRange)
            releaseObject(objWorkBook)
            releaseObject(objExcel)

        Catch ex As Exception
            ' After an error nothing is saved and the same cleanup runs; End then stops the whole
            ' application instead of returning to the form.
            MessageBox.Show("Copying :-" & ex.Message, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ProgressBar1.Visible = False
            lblStatus.Text = ""
            lblStatus.Visible = False
            KillProcess()

            releaseObject(objWorksheet)
            releaseObject(objRange)
            releaseObject(objWorkBook)
            releaseObject(objExcel)
            End
        End Try
    End Sub
    ''' <summary>
    ''' Copies strInputFile to strOutputFile line by line, overwriting the output. Block markers are
    ''' matched on the trimmed, upper-cased line, so a tag counts only when it stands alone on its
    ''' line.
    ''' </summary>
    Private Sub ManupulateXMlForSectionCode(ByVal strInputFile As String, ByVal strOutputFile As String)

        Dim strLineValue As String

        Dim objInputfile As New StreamReader(strInputFile)
        Dim objOutputFile As New StreamWriter(strOutputFile, False)
        strLineValue = objInputfile.ReadLine()

        Do While Not objInputfile.EndOfStream

            ' The inner loop writes every line of the block except the closing tag, which falls
            ' through to the write further down.
            If UCase(Trim(strLineValue)) = UCase("<ns2:Annexure>") Then
                Do Until UCase(Trim(strLineValue)) = UCase("</ns2:Annexure>")

                    If InStr(Trim(strLineValue), "<ns2:SectionCode>") > 0 And InStr(Trim(strLineValue), "</ns2:SectionCode>") > 0 Then
                        ' Replace with CompareMethod.Text ignores case and replaces every
                        ' occurrence on the line, so <ns2:SectionCode>x</ns2:SectionCode> becomes
                        ' <ns2:SectionCode1>x</ns2:SectionCode1>. Only lines that hold both tags
                        ' are changed.
                        strLineValue = Replace(strLineValue, "SectionCode", "SectionCode1", , , Microsoft.VisualBasic.CompareMethod.Text)
                    End If
                    objOutputFile.WriteLine(strLineValue)
                    strLineValue = objInputfile.ReadLine()
                Loop
            End If

            If UCase(Trim(strLineValue)) = UCase("<ns2:ListAssociatedEnterprises>") Then
                Do Until UCase(Trim(strLineValue)) = UCase("</ns2:ListAssociatedEnterprises>")

                    ' Unlike SectionCode, one tag is enough here, so a UniqueId element split
                    ' across lines still has both its opening and closing tags renamed.
                    If InStr(Trim(strLineValue), "<ns2:UniqueId>") > 0 Or InStr(Trim(strLineValue), "</ns2:UniqueId>") > 0 Then
                        strLineValue = Replace(strLineValue, "UniqueId", "UniqueId1", , , Microsoft.VisualBasic.CompareMethod.Text)
                    End If
                    objOutputFile.WriteLine(strLineValue)
                    strLineValue = objInputfile.ReadLine()
                Loop
            End If
            ' Writes the current line, which is either an ordinary line or the closing tag of a
            ' block.
            objOutputFile.WriteLine(strLineValue)

            strLineValue = objInputfile.ReadLine()

        Loop
        ' EndOfStream becomes true as soon as the last line is read, before the loop writes it, so
        ' that line is written here.
        objOutputFile.WriteLine(strLineValue)
        objOutputFile.Flush()
        objOutputFile.Close()
        objInputfile.Close()
    End Sub

End Class
