' Runs cross-sheet validation rules from the EvaluateFormula table. Each rule is written as an
' Excel formula into scratch cells on the DATA sheet, the computed value is read back, and each
' match is recorded in dtTempView as an error description and row list. Rules containing "@Row"
' run once per data row of their sheet, read from dsExcel and bounded by dvSheetName's StartCol
' and LastRow. Other rules run once. The sheet "18" rules are gathered first and evaluated as one
' group per row, with ValidationErrorList recording each result. GenerateLog appends a text line
' to two files under strAppPath.
Imports System.Math
Imports System.IO
Imports Microsoft.Office.Interop

Partial Public Class frmMainForm
    Inherits System.Windows.Forms.Form

#Region "Private Function for Cross Sheet Validation"
    ''' <summary>
    ''' Returns True when any rule's result equals its Output, or when the first scratch cell shows
    ''' -2146826273. Returns False when no rule matches or the table has no rows. After an exception
    ''' it also returns True, having released the sheet, workbook and Excel objects.
    ''' </summary>
    Private Function ExecuteFormula() As Boolean
        Dim dvValidationFormula As New DataView(dsDll.Tables("EvaluateFormula"))
        Dim wSheet As Object
        ExecuteFormula = False
        Dim intCount As Integer

        ' Bounds 0 to 10 hold up to eleven sheet "18" rules. A twelfth throws in the gathering
        ' loop and ends in the Catch. The grouped evaluation reads only indices 0 to 5.
        Dim arrFormula(10) As String
        Dim arrColumn(10) As Integer
        Dim arrError(10) As String
        Dim counter As Integer

        Dim intRowIndex As Integer
        Dim intLastIndex As Integer

        Dim strErrorRow As String

        Dim intEndCol As Integer

        ' Reset on every call so that the sheet "18" group is evaluated again in each run.
        Sheet18Counter = False

        Try


            If dvValidationFormula.Count = 0 Then
                Return False
            End If

            ' The sheet is unprotected because formulas are written into its scratch cells. It is
            ' protected again once every rule has run, or in the Catch.
            wSheet = CType(objWorkBook.Sheets("DATA"), Excel.Worksheet)
            wSheet.Unprotect(strWSheetPwd)

            counter = 0
            ' Sheet "18" rows are stored in view order, so arrFormula(n), arrColumn(n) and
            ' arrError(n) always describe the same rule.
            For intCount = 0 To dvValidationFormula.Count - 1 Step 1
                If dvValidationFormula(intCount)("SheetName").ToString = "18" Then
                    arrFormula(counter) = dvValidationFormula(intCount)("ValidationFormula").ToString
                    arrColumn(counter) = CInt(dvValidationFormula(intCount)("Column").ToString)
                    arrError(counter) = dvValidationFormula(intCount)("ErrorDesc").ToString
                    counter = counter + 1
                End If
            Next

            counter = 0

            For intCount = 0 To dvValidationFormula.Count - 1 Step 1

                ' The first sheet "18" rule runs all six of them together, so the later sheet "18"
                ' rows are passed over and the rules after them still run.
                If (dvValidationFormula(intCount)("SheetName").ToString = "18") And Sheet18Counter = True Then
                    Continue For
                ElseIf InStr(dvValidationFormula(intCount)("ValidationFormula").ToString, "@Row", CompareMethod.Text) > 0 Then

                    ' This filter stays in place for the whole row loop of the rule, so every
                    ' failing row of the rule lands in the same dtTempView entry for its error
                    ' sheet and column. It is cleared after the loop.
                    dtTempView.RowFilter = "SheetName ='" & dvValidationFormula(intCount)("ErrorSheetName").ToString & "' and Col = '" & dvValidationFormula(intCount)("Column").ToString & "'"

                    intEndCol = 0
                    ' Default bound is the last row index of the sheet's dsExcel table. LastRow,
                    ' when set, replaces it below.
                    intLastIndex = dsExcel.Tables(dvValidationFormula(intCount)("SheetName").ToString).Rows.Count - 1

                    dvSheetName.RowFilter = "sheetname ='" & dvValidationFormula(intCount)("SheetName").ToString & "'"
                    ' Expects at least one dvSheetName row for the sheet. With none, Item(0)
                    ' throws and the Catch handles it. StartCol is 1-based, so subtracting 1 gives
                    ' the table column that is tested for blanks.
                    If Not IsDBNull(dvSheetName.Item(0)("StartCol")) Then
                        intEndCol = CInt(dvSheetName.Item(0)("StartCol"))
                        intEndCol = intEndCol - 1
                    End If
                    ' With LastRow 10 and RowStart 5 the bound becomes 13, so the loop covers
                    ' indices 3 to 13, which are sheet rows 5 to 15.
                    If Not IsDBNull(dvSheetName.Item(0)("LastRow")) Then
                        intLastIndex = CInt(dvSheetName.Item(0)("LastRow"))
                        intLastIndex = intLastIndex + CInt(dvValidationFormula(intCount)("RowStart").ToString) - 2
                    End If
                    dvSheetName.RowFilter = ""

                    ' "@Row" is replaced with intRowIndex + 2, so index 3 evaluates sheet row 5.
                    For intRowIndex = CInt(dvValidationFormula(intCount)("RowStart").ToString) - 2 To intLastIndex Step 1

                        ' Scanning stops at the first row whose StartCol cell is blank, even if
                        ' LastRow allows more rows.
                        If dsExcel.Tables(dvValidationFormula(intCount)("SheetName").ToString).Rows(intRowIndex).Item(intEndCol).ToString = "" Then
                            Exit For
                        Else
                            If dvValidationFormula(intCount)("SheetName").ToString = "18" Then
                                Sheet18Counter = True
                                ' All six formulas are evaluated only when one of the cells in the
                                ' columns of rules 0, 1, 2, 4 or 5 is blank. Rows with all of
                                ' those filled are not checked by the group.
                                If dsExcel.Tables(dvValidationFormula(intCount)("SheetName").ToString).Rows(intRowIndex).Item(arrColumn(0) - 1).ToString = "" Or dsExcel.Tables(dvValidationFormula(intCount)("SheetName").ToString).Rows(intRowIndex).Item(arrColumn(1) - 1).ToString = "" Or dsExcel.Tables(dvValidationFormula(intCount)("SheetName").ToString).Rows(intRowIndex).Item(arrColumn(2) - 1).ToString = "" Or dsExcel.Tables(dvValidationFormula(intCount)("SheetName").ToString).Rows(intRowIndex).Item(arrColumn(4) - 1).ToString = "" Or dsExcel.Tables(dvValidationFormula(intCount)("SheetName").ToString).Rows(intRowIndex).Item(arrColumn(5) - 1).ToString = "" Then
                                    wSheet.Cells(constIntFormulaRow, constIntFormulaCol).Formula = "=" & Replace(arrFormula(0), "@Row", intRowIndex + 2, 1, -1, CompareMethod.Text)
                                    wSheet.Cells(constIntFormulaRow1, constIntFormulaCol1).Formula = "=" & Replace(arrFormula(1), "@Row", intRowIndex + 2, 1, -1, CompareMethod.Text)
                                    wSheet.Cells(constIntFormulaRow2, constIntFormulaCol2).Formula = "=" & Replace(arrFormula(2), "@Row", intRowIndex + 2, 1, -1, CompareMethod.Text)
                                    wSheet.Cells(constIntFormulaRow3, constIntFormulaCol3).Formula = "=" & Replace(arrFormula(3), "@Row", intRowIndex + 2, 1, -1, CompareMethod.Text)
                                    wSheet.Cells(constIntFormulaRow4, constIntFormulaCol4).Formula = "=" & Replace(arrFormula(4), "@Row", intRowIndex + 2, 1, -1, CompareMethod.Text)
                                    wSheet.Cells(constIntFormulaRow5, constIntFormulaCol5).Formula = "=" & Replace(arrFormula(5), "@Row", intRowIndex + 2, 1, -1, CompareMethod.Text)
                                    ' Only the first scratch cell is compared with -2146826273.
                                    ' TRUE is accepted from any of the six.
                                    If UCase(wSheet.Cells(constIntFormulaRow, constIntFormulaCol).Value.ToString) = "TRUE" Or UCase(wSheet.Cells(constIntFormulaRow1, constIntFormulaCol1).Value.ToString) = "TRUE" Or UCase(wSheet.Cells(constIntFormulaRow2, constIntFormulaCol2).Value.ToString) = "TRUE" Or UCase(wSheet.Cells(constIntFormulaRow3, constIntFormulaCol3).Value.ToString) = "TRUE" Or UCase(wSheet.Cells(constIntFormulaRow4, constIntFormulaCol4).Value.ToString) = "TRUE" Or UCase(wSheet.Cells(constIntFormulaRow5, constIntFormulaCol5).Value.ToString) = "TRUE" Or wSheet.Cells(constIntFormulaRow, constIntFormulaCol).Value.ToString = "-2146826273" Then
                                        ExecuteFormula = True
                                        ' Cleared before the six calls, so after them the flag
                                        ' reflects only the fourth rule on this row.
                                        ValidationCondition4 = False
                                        ValidationErrorList(wSheet, constIntFormulaRow, constIntFormulaCol, arrColumn(0), arrError(0), intRowIndex, 0)
                                        ValidationErrorList(wSheet, constIntFormulaRow1, constIntFormulaCol1, arrColumn(1), arrError(1), intRowIndex, 0)
                                        ValidationErrorList(wSheet, constIntFormulaRow2, constIntFormulaCol2, arrColumn(2), arrError(2), intRowIndex, 0)
                                        ValidationErrorList(wSheet, constIntFormulaRow3, constIntFormulaCol3, arrColumn(3), arrError(3), intRowIndex, 1)
                                        ValidationErrorList(wSheet, constIntFormulaRow4, constIntFormulaCol4, arrColumn(4), arrError(4), intRowIndex, 0)
                                        ValidationErrorList(wSheet, constIntFormulaRow5, constIntFormulaCol5, arrColumn(5), arrError(5), intRowIndex, 0)
                                    End If
                                    ' ValidationErrorList has already cleared these cells. The
                                    ' first scratch cell is cleared after the row's branch.
                                    wSheet.Cells(constIntFormulaRow1, constIntFormulaCol1).Formula = ""
                                    wSheet.Cells(constIntFormulaRow2, constIntFormulaCol2).Formula = ""
                                    wSheet.Cells(constIntFormulaRow3, constIntFormulaCol3).Formula = ""
                                    wSheet.Cells(constIntFormulaRow4, constIntFormulaCol4).Formula = ""
                                    wSheet.Cells(constIntFormulaRow5, constIntFormulaCol5).Formula = ""
                                End If
                            Else
                                wSheet.Cells(constIntFormulaRow, constIntFormulaCol).Formula = "=" & Replace(dvValidationFormula(intCount)("ValidationFormula").ToString, "@Row", intRowIndex + 2, 1, -1, CompareMethod.Text)
                                ' The comparison ignores case, so an Output of "true" matches a
                                ' cell showing TRUE.
                                If UCase(wSheet.Cells(constIntFormulaRow, constIntFormulaCol).Value.ToString) = UCase(dvValidationFormula(intCount)("Output").ToString) Or wSheet.Cells(constIntFormulaRow, constIntFormulaCol).Value.ToString = "-2146826273" Then
                                    ExecuteFormula = True
                                    If dtTempView.Count > 0 Then
                                        ' A row that would push ErrRows past 255 characters is
                                        ' dropped without any message.
                                        If Len(dtTempView.Item(0)("ErrRows") & "," & Replace(dvValidationFormula(intCount)("Row").ToString, "@Row", intRowIndex + 2, 1, -1, CompareMethod.Text)) <= 255 Then
                                            ' The description is replaced and the row list
                                            ' restarts with this row when ErrDesc is empty or does
                                            ' not contain this rule's description. Otherwise the
                                            ' row is appended. For example, ErrRows "5" with a
                                            ' repeat of the same description on row 6 becomes
                                            ' "5,6".
                                            If dtTempView.Item(0)("ErrDesc").ToString = "" Then
                                                dtTempView.Item(0)("ErrDesc") = dvValidationFormula(intCount)("ErrorDesc").ToString
                                                dtTempView.Item(0)("ErrRows") = Replace(dvValidationFormula(intCount)("Row").ToString, "@Row", intRowIndex + 2, 1, -1, CompareMethod.Text)
                                            ElseIf InStr(dtTempView.Item(0)("ErrDesc").ToString, dvValidationFormula(intCount)("ErrorDesc").ToString, CompareMethod.Text) <= 0 Then
                                                dtTempView.Item(0)("ErrDesc") = dvValidationFormula(intCount)("ErrorDesc").ToString
                                                dtTempView.Item(0)("ErrRows") = Replace(dvValidationFormula(intCount)("Row").ToString, "@Row", intRowIndex + 2, 1, -1, CompareMethod.Text)
                                            Else
                                                dtTempView.Item(0)("ErrDesc") = dvValidationFormula(intCount)("ErrorDesc").ToString
                                                dtTempView.Item(0)("ErrRows") = dtTempView.Item(0)("ErrRows") & "," & Replace(dvValidationFormula(intCount)("Row").ToString, "@Row", intRowIndex + 2, 1, -1, CompareMethod.Text)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                            wSheet.Cells(constIntFormulaRow, constIntFormulaCol).Formula = ""
                        End If
                    Next
                    dtTempView.RowFilter = ""
                Else
                    wSheet.Cells(constIntFormulaRow, constIntFormulaCol).Formula = "=" & dvValidationFormula(intCount)("ValidationFormula").ToString
                    ' A rule without "@Row" is evaluated once against fixed cell references. It
                    ' uses the same scratch cell and the same match test as the per-row rules.
                    If UCase(wSheet.Cells(constIntFormulaRow, constIntFormulaCol).Value.ToString) = UCase(dvValidationFormula(intCount)("Output").ToString) Or wSheet.Cells(constIntFormulaRow, constIntFormulaCol).Value.ToString = "-2146826273" Then
                        ExecuteFormula = True
                        strErrorRow = ""
                        ' Error sheets marked "V" in FixedVariable have variable rows. Their
                        ' errors are filed under the row key "Details" instead of the rule's own
                        ' Row.
                        dvSheetName.RowFilter = "SheetName ='" & dvValidationFormula(intCount)("ErrorSheetName").ToString & "'"
                        If dvSheetName.Count > 0 Then
                            If UCase(dvSheetName.Item(0)("FixedVariable").ToString) = "V" Then
                                strErrorRow = "Details"
                            Else
                                strErrorRow = dvValidationFormula(intCount)("Row").ToString
                            End If
                        Else
                            strErrorRow = dvValidationFormula(intCount)("Row").ToString
                        End If
                        dvSheetName.RowFilter = ""

                        ' An entry with the exact sheet, row and column only gets its description
                        ' overwritten. Its ErrRows is left unchanged.
                        dtTempView.RowFilter = "SheetName ='" & dvValidationFormula(intCount)("ErrorSheetName").ToString & "' and Row ='" & dvValidationFormula(intCount)("Row").ToString & "' and Col = '" & dvValidationFormula(intCount)("Column").ToString & "'"
                        If dtTempView.Count > 0 Then
                            dtTempView(0)("ErrDesc") = dvValidationFormula(intCount)("ErrorDesc").ToString
                        Else
                            ' When strErrorRow is the rule's Row, this lookup repeats the previous
                            ' one. Only the "Details" case can find a new entry here.
                            dtTempView.RowFilter = "SheetName ='" & dvValidationFormula(intCount)("ErrorSheetName").ToString & "' and Row ='" & strErrorRow & "' and Col = '" & dvValidationFormula(intCount)("Column").ToString & "'"
                            If dtTempView.Count > 0 Then
                                ' For a "Details" entry, ErrRows is replaced by the rule's Row
                                ' rather than appended to.
                                If Len(dtTempView.Item(0)("ErrRows") & "," & dvValidationFormula(intCount)("Row").ToString) <= 255 Then
                                    dtTempView(0)("ErrDesc") = dvValidationFormula(intCount)("ErrorDesc").ToString
                                    If strErrorRow = "Details" Then
                                        dtTempView(0)("ErrRows") = dvValidationFormula(intCount)("Row").ToString
                                    End If
                                End If
                            End If
                        End If
                        dtTempView.RowFilter = ""

                    End If

                    ' Clearing the scratch cell keeps a stale value from being read by the next
                    ' rule.
                    wSheet.Cells(constIntFormulaRow, constIntFormulaCol).Formula = ""
                End If


            Next
            ' The sheet COM reference is released here, while objWorkBook and objExcel stay open
            ' for the caller.
            wSheet.Protect(strWSheetPwd)
            releaseObject(wSheet)
        Catch ex As Exception
            ' intCount in the message is the index of the rule that was running when the exception
            ' was raised.
            MessageBox.Show("Evaluate Special Validation :-" & intCount & ex.Message, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
            If wSheet IsNot Nothing Then wSheet.Protect(strWSheetPwd)
            releaseObject(wSheet)
            releaseObject(objWorkBook)
            releaseObject(objExcel)
            Return True
        End Try

    End Function

    ''' <summary>
    ''' Records one of the six sheet "18" rules that ExecuteFormula evaluates together. When the
    ''' rule's scratch cell shows TRUE or -2146826273, sheet row intRowIndex + 2 is entered for the
    ''' rule's column in dtTempView, the way the per-rule branch enters a failing row. The fourth
    ''' rule (intCondition 1) also sets ValidationCondition4. The scratch cell is cleared.
    ''' </summary>
    Private Sub ValidationErrorList(ByVal wSheet As Object, ByVal intFormulaRow As Integer, ByVal intFormulaCol As Integer, ByVal intColumn As Integer, ByVal strErrorDesc As String, ByVal intRowIndex As Integer, ByVal intCondition As Integer)
        ' The scratch cell was set by the caller. If it is empty, Value is Nothing and ToString
        ' throws into the caller's Catch.
        Dim strResult As String = wSheet.Cells(intFormulaRow, intFormulaCol).Value.ToString
        ' The caller's dtTempView filter is saved here and restored after the lookup, so the rule
        ' loop in ExecuteFormula keeps its own filter.
        Dim strFilter As String = dtTempView.RowFilter
        Dim strRow As String = CStr(intRowIndex + 2)

        If UCase(strResult) = "TRUE" Or strResult = "-2146826273" Then
            If intCondition = 1 Then ValidationCondition4 = True
            ' Entries are always looked up under sheet "18" and the rule's column, whatever
            ' ErrorSheetName the calling rule has.
            dtTempView.RowFilter = "SheetName ='18' and Col = '" & intColumn & "'"
            If dtTempView.Count > 0 Then
                ' Uses the same 255-character cap as ExecuteFormula: a row that would overflow
                ' ErrRows is not recorded.
                If Len(dtTempView.Item(0)("ErrRows") & "," & strRow) <= 255 Then
                    ' Both cases restart the entry with this rule's description and row. Rows are
                    ' appended only while the stored description already contains strErrorDesc,
                    ' compared without regard to case.
                    If dtTempView.Item(0)("ErrDesc").ToString = "" Or InStr(dtTempView.Item(0)("ErrDesc").ToString, strErrorDesc, CompareMethod.Text) <= 0 Then
                        dtTempView.Item(0)("ErrDesc") = strErrorDesc
                        dtTempView.Item(0)("ErrRows") = strRow
                    Else
                        dtTempView.Item(0)("ErrRows") = dtTempView.Item(0)("ErrRows") & "," & strRow
                    End If
                End If
            End If
            dtTempView.RowFilter = strFilter
        End If
        ' The cell is cleared whether or not the rule matched.
        wSheet.Cells(intFormulaRow, intFormulaCol).Formula = ""
    End Sub

#End Region

    ''' <summary>
    ''' Appends strData as a line to two files under strAppPath. Each writer is opened in append
    ''' mode and closed right away, so the data is on disk after each call.
    ''' </summary>
    Private Sub GenerateLog(ByVal strData As String)
        Dim sw As TextWriter = New StreamWriter(strAppPath & "\Interop.XMLSuccess.dll", True)
        sw.WriteLine(strData)
        sw.Flush()
        sw.Close()

        ' The second copy goes through My.Computer.FileSystem with append set to True, so both
        ' files receive identical lines.
        sw = My.Computer.FileSystem.OpenTextFileWriter(strAppPath & "\Interop.XMLSuccess_temp.dll", True)
        sw.WriteLine(strData)
        sw.Flush()
        sw.Close()

    End Sub

End Class
