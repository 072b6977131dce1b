' Validates workbook values against configuration rows held in dsDll, in one of two modes chosen
' by the Boolean argument. With False, each row of the eFilingFixed table names one cell or a
' STATIC default. SetData copies that row into shared form fields, the cell is read through Excel
' interop, and then Validation is called. With True, each sheet flagged 'V' in dvSheetName is
' scanned row by row from its loaded dsExcel table, and every non-static column rule in
' dvVariableSheet is applied to each data row. Both paths reach Validation only through shared
' fields such as mRowNo, mColNo, strExlValue and strSplitData, so these must be set before each
' call.
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Partial Public Class frmGeneralInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only the False path writes values back into dtTempView and fills strPAN, strCompName and
    ''' strFinYear; the True path only validates.
    ''' </summary>
    Private Function SetAndValidateData(ByVal blnIsFixedSheet As Boolean) As Boolean
        Dim objRange As Object = Nothing
        Dim objSheet As Object = Nothing
        Dim blnIsSheetAssigned As Boolean = False
        Dim strTableName As String
        ' Cleared on entry so the returned flag reflects only this run's Validation calls.
        blnErrorFound = False
        If blnIsFixedSheet = False Then
            strTableName = "eFilingFixed"
        Else
            strTableName = "eFilingVariable"
        End If
        If blnIsFixedSheet = False Then
            ProgressBar1.Visible = True
            ProgressBar1.Maximum = dsDll.Tables(strTableName).Rows.Count
            ProgressBar1.Value = 0
            lblStatus.Visible = True
            lblStatus.Text = "Validating  Excel data"
            For i = 0 To dsDll.Tables(strTableName).Rows.Count - 1
                SetData(strTableName, i)
                ProgressBar1.Value = ProgressBar1.Value + 1
                lblStatus.Text = "Validating Excel Data : " & strSheetname
                ' Rows whose Row is STATIC, in any case, read no cell and use the configured
                ' ExcelValue instead.
                If UCase(mRowNo) <> "STATIC" Then
                    If blnIsSheetAssigned Then
                        ' The worksheet is kept while consecutive rows name the same sheet; on a
                        ' change, the old COM reference is released before the next sheet is
                        ' fetched.
                        If objSheet.Name.ToString <> strSheetname Then
                            releaseObject(objSheet)
                            objSheet = CType(objWorkBook.Sheets(strSheetname), Excel.Worksheet)
                        End If
                    Else
                        objSheet = CType(objWorkBook.Sheets(strSheetname), Excel.Worksheet)
                        blnIsSheetAssigned = True
                    End If
                    Try
                        ' Row and Col are 1-based sheet coordinates taken through Val, so Row '12'
                        ' and Col '4' read cell D12.
                        objRange = CType(objSheet.Cells(Val(mRowNo), Val(mColNo)), Excel.Range)
                        strExlValue = IIf(IsDBNull(objRange.Offset(0, 0).Value), "", objRange.Offset(0, 0).Value)
                        '====================================In case of Combo Value[]===================================
                        If strSplitData.Length = 2 Then
                            ' A two-part SplitData such as '-~1' picks one piece of a combined
                            ' value: 'A-B' is split on '-' and piece 1, 'B', is kept. A value
                            ' without the separator is used whole.
                            If InStr(strExlValue, strSplitData(0)) > 0 Then
                                strExlValue = strExlValue.Split(strSplitData(0))(Val(strSplitData(1)))
                            End If
                        End If

                    Catch ex As Exception
                        ' Only failures to reach the sheet or cell land here. The UI is reset,
                        ' Excel is shut down and its COM objects are released, and End then
                        ' terminates the application, so no value reaches a caller.
                        MessageBox.Show("Set and Validate Sheet :-" & ex.Message, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        SetAndValidateData = False
                        ProgressBar1.Visible = False
                        lblStatus.Text = ""
                        lblStatus.Visible = False
                        KillProcess()
                        releaseObject(objSheet)
                        releaseObject(objRange)
                        releaseObject(objWorkBook)
                        releaseObject(objExcel)
                        End
                    End Try
                Else
                    ' StrDvalue is the ExcelValue column loaded by SetData.
                    strExlValue = StrDvalue
                End If
                ' Mandatory fields are always validated, even when empty; optional fields are
                ' validated only when they hold a value.
                If UCase(strMandatory) = "TRUE" Or (UCase(strMandatory) <> "TRUE" And strExlValue <> "") Then
                    ' For STATIC rows, Val(mRowNo) is 0, so Validation receives row 0.
                    Validation(CInt(dsDll.Tables(strTableName).Rows(i).Item("SrNo").ToString), Val(mRowNo))
                    If UCase(mRowNo) <> "STATIC" Then
                        ' The value read is stored on the dtTempView row with the same OrderNo,
                        ' and dtTempView(0) needs such a row to exist. The filter is then cleared
                        ' so later readers see every row.
                        dtTempView.RowFilter = "OrderNo = " & strOrderNo
                        dtTempView(0).Item("ExcelValue") = strExlValue
                        dtTempView.RowFilter = ""
                    End If
                    ' A later row with the same ReferenceField overwrites the value captured from
                    ' an earlier one.
                    If UCase(dsDll.Tables(strTableName).Rows(i).Item("ReferenceField").ToString) = "PAN" Then
                        strPAN = strExlValue
                    ElseIf UCase(dsDll.Tables(strTableName).Rows(i).Item("ReferenceField").ToString) = "COMPNAME" Then
                        strCompName = strExlValue
                    ElseIf UCase(dsDll.Tables(strTableName).Rows(i).Item("ReferenceField").ToString) = "FINYEAR" Then
                        strFinYear = strExlValue
                    End If
                End If
            Next
            ProgressBar1.Visible = False
            lblStatus.Text = ""
            lblStatus.Visible = False
        Else
            ' Only sheets flagged 'V' are scanned; this filter is removed once all sheets are
            ' done.
            dvSheetName.RowFilter = "FixedVariable = 'V'"
            ProgressBar1.Visible = True
            ProgressBar1.Maximum = dsDll.Tables(strTableName).Rows.Count
            ProgressBar1.Value = 0
            lblStatus.Visible = True
            lblStatus.Text = "Validating Excel Data[Detail Sheet]"
            For i = 0 To dvSheetName.Count - 1
                ProgressBar1.Value = ProgressBar1.Value + 1
                lblStatus.Text = "Validating Excel Data[Detail Sheet] : " & dvSheetName(i).Item("SheetName").ToString
                ' Restricts the column rules to the current sheet and leaves out those whose Col
                ' is Static.
                dvVariableSheet.RowFilter = "SheetName = '" & dvSheetName(i).Item("SheetName").ToString & "' and Col <> 'Static'"
                Dim intEndIndex As Integer
                Dim count As Integer
                Dim intStartRow As Integer
                Dim intColStartingValue As Integer
                Dim intLastCol As Integer
                Dim k As Long
                Dim lastk As Integer
                Dim blnHasValue As Boolean
                intColStartingValue = CInt(dvSheetName(i).Item("StartCol"))
                intStartRow = CInt(dvSheetName(i).Item("StartRow"))
                count = CInt(dvSheetName(i).Item("Columns"))
                ' LastColumn bounds the blank-row check below.
                intLastCol = CInt(dvSheetName(i).Item("LastColumn"))
                ' intEndIndex is one past the last dsExcel row scanned. With LastRow set, the last
                ' data row is LastRow + StartRow - 1, at k = LastRow + StartRow - 3. For example,
                ' StartRow 5 and LastRow 100 end at sheet row 104. Otherwise every row loaded into
                ' dsExcel is scanned.
                If Not IsDBNull(dvSheetName(i).Item("LastRow")) Then
                    intEndIndex = Val(dvSheetName(i).Item("LastRow")) + intStartRow - 2
                Else
                    intEndIndex = dsExcel.Tables(dvSheetName(i).Item("SheetName").ToString).Rows.Count

                End If
                ' dsExcel row k holds sheet row k + 2, which is the row number later passed to
                ' Validation; for example, StartRow 5 begins at k = 3.
                For k = intStartRow - 2 To intEndIndex - 1
                    ' A row whose first cell is blank or '(Select)' still counts as data if any
                    ' later cell, up to LastColumn - 1, has a real value. The first fully empty
                    ' row ends the scan of this sheet, so rows after it are never validated.
                    If Trim(dsExcel.Tables(dvSheetName(i).Item("SheetName")).Rows(k)(0).ToString) = "" Or Trim(dsExcel.Tables(dvSheetName(i).Item("SheetName")).Rows(k)(0).ToString) = "(Select)" Then
                        blnHasValue = False
                        For lastk = 1 To intLastCol - 1
                            If Trim(dsExcel.Tables(dvSheetName(i).Item("SheetName")).Rows(k)(lastk).ToString) <> "" And Trim(dsExcel.Tables(dvSheetName(i).Item("SheetName")).Rows(k)(lastk).ToString) <> "(Select)" Then
                                blnHasValue = True
                                Exit For
                            End If
                        Next
                        If blnHasValue = False Then
                            Exit For
                        End If

                    End If

                    ' Every column rule is applied to the current row, filling the same shared
                    ' fields that SetData fills in the fixed path.
                    For j = 0 To dvVariableSheet.Count - 1
                        mRowNo = dvVariableSheet(j).Item("Row").ToString
                        mColNo = dvVariableSheet(j).Item("Col").ToString
                        strDataType = dvVariableSheet(j).Item("Validation").ToString
                        strMandatory = dvVariableSheet(j).Item("Mandatory").ToString
                        MinVal = dvVariableSheet(j).Item("MinVal").ToString
                        MaxVal = dvVariableSheet(j).Item("MaxVal").ToString

                        ' A MaxVal like '10,2' gives MaxVal '10' and FractionDigit '2'; without a
                        ' comma, FractionDigit is empty.
                        If InStr(dvVariableSheet(j).Item("MaxVal").ToString, ",") > 0 Then
                            Dim strSplits() As String
                            strSplits = dvVariableSheet(j).Item("MaxVal").ToString.Split(",")
                            MaxVal = strSplits(0)
                            FractionDigit = strSplits(1)
                        Else

                            MaxVal = dvVariableSheet(j).Item("MaxVal").ToString
                            FractionDigit = ""
                        End If
                        StrDvalue = dvVariableSheet(j).Item("ExcelValue").ToString
                        strError = dvVariableSheet(j).Item("ErrDesc").ToString
                        strSheetname = dvVariableSheet(j).Item("SheetName").ToString
                        strPatternid = dvVariableSheet(j).Item("Pattern").ToString
                        strOrderNo = dvVariableSheet(j).Item("OrderNo").ToString
                        strField1 = dvVariableSheet(j).Item("Field1").ToString
                        strParentName = dvVariableSheet(j).Item("ParentName").ToString
                        strElement = dvVariableSheet(j).Item("ElementName").ToString
                        streNumId = dvVariableSheet(j).Item("Enum").ToString
                        Dim strSplit As String
                        strSplit = dvVariableSheet(j).Item("SplitData").ToString
                        ' Without a '~', the array is emptied so that a split rule from the
                        ' previous column is not reapplied.
                        If InStr(strSplit, "~", CompareMethod.Text) > 0 Then
                            strSplitData = dvVariableSheet(j).Item("SplitData").ToString.Split("~")
                        Else
                            Array.Resize(strSplitData, 0)
                        End If
                        If UCase(mColNo) <> "STATIC" Then
                            ' Col is 1-based while dsExcel columns are 0-based, so Col '3' reads
                            ' column index 2.
                            mColNo = mColNo - 1
                            strExlValue = dsExcel.Tables(dvSheetName(i).Item("SheetName").ToString).Rows(k).Item(CInt(mColNo)).ToString
                            '====================================In case of Combo Value[]===================================
                            If strSplitData.Length = 2 Then
                                If InStr(strExlValue, strSplitData(0)) > 0 Then
                                    strExlValue = strExlValue.Split(strSplitData(0))(Val(strSplitData(1)))
                                End If
                            End If
                            ' Uses the same mandatory-or-non-empty rule as the fixed path, with
                            ' the sheet row number k + 2.
                            If UCase(strMandatory) = "TRUE" Or (UCase(strMandatory) <> "TRUE" And strExlValue <> "") Then
                                Validation(CInt(dvVariableSheet(j).Item("SrNo").ToString), k + 2)
                            End If
                        End If
                    Next
                Next

                ' Cleared so the view is left unfiltered after each sheet.
                dvVariableSheet.RowFilter = ""
            Next
            dvSheetName.RowFilter = ""
            ProgressBar1.Visible = False
            lblStatus.Text = ""
            lblStatus.Visible = False


        End If
        ' Only the sheet and range are released here; objWorkBook and objExcel stay open.
        releaseObject(objSheet)
        releaseObject(objRange)
        ' Returns blnErrorFound as it stands after this run's Validation calls.
        SetAndValidateData = blnErrorFound
    End Function

    ''' <summary>
    ''' Copies the settings in row i of the named dsDll table into the shared fields read by
    ''' SetAndValidateData and Validation, and must run before that row's cell is read. Every field
    ''' is overwritten, so nothing carries over from the previous row.
    ''' </summary>
    Private Sub SetData(ByVal strTableName As String, ByVal i As Integer)
        mRowNo = dsDll.Tables(strTableName).Rows(i).Item("Row").ToString
        mColNo = dsDll.Tables(strTableName).Rows(i).Item("Col").ToString
        strDataType = dsDll.Tables(strTableName).Rows(i).Item("Validation").ToString
        strMandatory = dsDll.Tables(strTableName).Rows(i).Item("Mandatory").ToString
        MinVal = dsDll.Tables(strTableName).Rows(i).Item("MinVal").ToString

        ' Uses the same MaxVal and FractionDigit split as the detail path, so '10,2' yields '10'
        ' and '2'.
        If InStr(dsDll.Tables(strTableName).Rows(i).Item("MaxVal").ToString, ",") > 0 Then
            Dim strSplits() As String
            strSplits = dsDll.Tables(strTableName).Rows(i).Item("MaxVal").ToString.Split(",")
            MaxVal = strSplits(0)
            FractionDigit = strSplits(1)
        Else

            MaxVal = dsDll.Tables(strTableName).Rows(i).Item("MaxVal").ToString
            FractionDigit = ""
        End If

        StrDvalue = dsDll.Tables(strTableName).Rows(i).Item("ExcelValue").ToString
        strError = dsDll.Tables(strTableName).Rows(i).Item("ErrDesc").ToString
        strSheetname = dsDll.Tables(strTableName).Rows(i).Item("SheetName").ToString
        strPatternid = dsDll.Tables(strTableName).Rows(i).Item("Pattern").ToString
        strOrderNo = dsDll.Tables(strTableName).Rows(i).Item("OrderNo").ToString
        strField1 = dsDll.Tables(strTableName).Rows(i).Item("Field1").ToString
        strParentName = dsDll.Tables(strTableName).Rows(i).Item("ParentName").ToString
        strElement = dsDll.Tables(strTableName).Rows(i).Item("ElementName").ToString
        streNumId = dsDll.Tables(strTableName).Rows(i).Item("Enum").ToString
        Dim strSplit As String
        strSplit = dsDll.Tables(strTableName).Rows(i).Item("SplitData").ToString
        ' SplitData needs exactly one '~' to become a separator and index pair. For example,
        ' 'x~0~1' gives three parts, fails the two-part check, and so no split is applied.
        If InStr(strSplit, "~", CompareMethod.Text) > 0 Then
            strSplitData = dsDll.Tables(strTableName).Rows(i).Item("SplitData").ToString.Split("~")
        Else
            ' Resizing to zero leaves an empty array even when strSplitData was Nothing, so the
            ' Length check on it never meets a null.
            Array.Resize(strSplitData, 0)

        End If
    End Sub


End Class
