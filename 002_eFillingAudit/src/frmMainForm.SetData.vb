' Reads values from an Excel workbook at positions listed in layout rows held in dsDll and in
' views over them, and passes each value to Validation. Each layout row is first copied into
' form-level fields (row, column, data type, limits, split rule and others), either by SetData or
' inline. Validation and the rest of SetAndValidateData read those shared fields instead of
' parameters, so a row's fields must be set before its value is read and validated. One path reads
' single cells from the open workbook through Excel Interop, records them in dtTempView, and then
' protects and saves the workbook. The other path scans the data rows of detail sheets already
' loaded into dsExcel.
Imports Microsoft.Office.Interop
Imports System.Drawing.Imaging
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Security.Permissions
Partial Public Class frmMainForm
    Inherits System.Windows.Forms.Form

#Region "Global Variable Declaration "

#End Region

#Region "Set Data"

    ''' <summary>
    ''' A False argument selects the eFilingFixed table and reads cells from the live workbook. True
    ''' selects eFilingVariable but is driven by dvSheetName and dvVariableSheet, using that table
    ''' only to size the progress bar. The result is the shared blnErrorFound, cleared below, so it
    ''' reports what was set during this run.
    ''' </summary>
    Private Function SetAndValidateData(ByVal blnIsFixedSheet As Boolean) As Boolean

        Dim objCell As Object
        Dim blnIsSheetSelect As Boolean = False
        Dim objSheet As Object
        blnErrorFound = False
        Dim strTableName As String

        If blnIsFixedSheet = False Then
            strTableName = "eFilingFixed"
        Else
            strTableName = "eFilingVariable"
        End If

        If blnIsFixedSheet = False Then

            Me.ProgressBar1.Visible = True
            Me.ProgressBar1.Maximum = dsDll.Tables(strTableName).Rows.Count
            Me.ProgressBar1.Value = 0
            Me.lblStatus.Visible = True
            Me.lblStatus.Text = "Validating  Excel data"
            ' One pass per layout row. SetData must run first because everything below reads the
            ' fields it fills.
            For i = 0 To dsDll.Tables(strTableName).Rows.Count - 1
                SetData(strTableName, i) 'set each value to global variable
                Me.ProgressBar1.Value = Me.ProgressBar1.Value + 1
                Me.lblStatus.Text = "Validating Excel Data" + " : " + strSheetname

                ' Rows marked STATIC have no cell to read. Their value comes from the configured
                ' ExcelValue instead.
                If UCase(mRowNo) <> "STATIC" Then
                    ' The worksheet object is kept between rows and fetched again only when the
                    ' sheet name changes, so consecutive rows on the same sheet reuse it.
                    If blnIsSheetSelect = True Then
                        If objSheet.Name.ToString <> strSheetname Then
                            objSheet = CType(objWorkBook.Sheets(strSheetname), Excel.Worksheet)
                        End If
                    Else
                        objSheet = CType(objWorkBook.Sheets(strSheetname), Excel.Worksheet)
                        blnIsSheetSelect = True
                    End If

                    Try
                        objCell = CType(objSheet.Cells(Val(mRowNo), Val(mColNo)), Excel.Range)
                        ' An empty (DBNull) cell becomes an empty string so the optional-field
                        ' test below can skip it.
                        strExlValue = IIf(IsDBNull(objCell.Offset(0, 0).Value), "", objCell.Offset(0, 0).Value)
                        ' A two-part split rule keeps one piece of the cell text. For example,
                        ' SplitData "-~1" gives {"-", "1"}, so "AB-CD" becomes "CD". Text without
                        ' the delimiter is left whole.
                        If strSplitData.Length = 2 Then
                            If InStr(strExlValue, strSplitData(0)) > 0 Then
                                strExlValue = strExlValue.Split(strSplitData(0))(Val(strSplitData(1)))
                            End If
                        End If

                    Catch ex As Exception
                        ' After the message and the COM releases, End stops the application, so no
                        ' caller receives a result on this path.
                        MessageBox.Show("Set and Validate Sheet :-" & ex.Message.ToString, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        SetAndValidateData = False
                        Me.ProgressBar1.Visible = False
                        Me.lblStatus.Text = ""
                        Me.lblStatus.Visible = False
                        KillProcess()
                        releaseObject(objSheet)
                        releaseObject(objCell)
                        releaseObject(objWorkBook)
                        releaseObject(objExcel)
                        End
                    End Try
                Else
                    strExlValue = StrDvalue
                End If

                ' And binds tighter than Or, so mandatory fields are always validated, while
                ' optional fields are validated only when their value is non-empty.
                If UCase(strMandatory) = "TRUE" Or UCase(strMandatory) <> "TRUE" And strExlValue <> "" Then
                    'Call the validate module
                    Call Validation(dsDll.Tables(strTableName).Rows(i)("SrNo").ToString, Val(mRowNo))

                    If UCase(mRowNo) <> "STATIC" Then
                        ' Expects dtTempView to hold a row with this OrderNo, since Item(0) is
                        ' read straight after filtering. The filter is cleared again so later code
                        ' sees the whole view.
                        dtTempView.RowFilter = "OrderNo = " & strOrderNo
                        dtTempView.Item(0)("ExcelValue") = strExlValue
                        dtTempView.RowFilter = ""
                    End If

                    ' Only validated values are captured here, so an empty optional PAN, company
                    ' name or year leaves the earlier value in place.
                    If UCase(dsDll.Tables(strTableName).Rows(i)("ReferenceField").ToString) = "PAN" Then
                        strPAN = strExlValue
                    ElseIf UCase(dsDll.Tables(strTableName).Rows(i)("ReferenceField").ToString) = "COMPNAME" Then
                        strCompName = strExlValue
                    ElseIf UCase(dsDll.Tables(strTableName).Rows(i)("ReferenceField").ToString) = "FINYEAR" Then
                        strFinYear = strExlValue
                    End If

                End If

            Next
            ' Protects the last worksheet used in the loop with strWSheetPwd before saving the
            ' workbook.
            objSheet.Protect(strWSheetPwd)
            objWorkBook.Save()
            Me.ProgressBar1.Visible = False
            Me.lblStatus.Text = ""
            Me.lblStatus.Visible = False

        Else
            ' Only sheets flagged 'V' are scanned on this path.
            dvSheetName.RowFilter = "FixedVariable = 'V'"
            Me.ProgressBar1.Visible = True
            Me.ProgressBar1.Maximum = dsDll.Tables(strTableName).Rows.Count
            Me.ProgressBar1.Value = 0
            Me.lblStatus.Visible = True
            Me.lblStatus.Text = "Validating Excel Data[Detail Sheet]"
            Dim lngRowIndex As Long
            Dim lngFromRowIndex, lngToRowIndex As Integer
            Dim intColumnIndex, intFromCol, intToCol As Integer
            Dim blnIsFromSelect As Boolean

            For i = 0 To dvSheetName.Count - 1

                Me.ProgressBar1.Value = Me.ProgressBar1.Value + 1
                Me.lblStatus.Text = "Validating Excel Data[Detail Sheet]" + " : " + dvSheetName.Item(i)("SheetName").ToString
                ' Limits the field list to this sheet's columns that are not 'Static', so each
                ' data row below is checked against every remaining field.
                dvVariableSheet.RowFilter = "SheetName = '" + dvSheetName.Item(i)("SheetName").ToString + "'" + " and Col <> 'Static'"
                intFromCol = dvSheetName.Item(i)("StartCol")
                lngFromRowIndex = dvSheetName.Item(i)("StartRow")
                intToCol = dvSheetName.Item(i)("Columns")
                intColumnIndex = dvSheetName.Item(i)("LastColumn")
                If Not IsDBNull(dvSheetName.Item(i)("LastRow")) Then
                    ' LastRow is a row count from StartRow, e.g. StartRow 5 and LastRow 10 end at
                    ' sheet row 14, index 12, so the scan stops before 13.
                    lngToRowIndex = Val(dvSheetName.Item(i)("LastRow")) + lngFromRowIndex - 2
                Else
                    ' With no LastRow configured, the scan runs to the end of the loaded table,
                    ' and a blank row may stop it sooner.
                    lngToRowIndex = dsExcel.Tables(dvSheetName.Item(i)("SheetName").ToString).Rows.Count
                End If

                ' dsExcel row index equals sheet row minus 2. For example, StartRow 5 starts at
                ' index 3, and Validation is given lngRowIndex + 2 to report the sheet row.
                For lngRowIndex = lngFromRowIndex - 2 To lngToRowIndex - 1
                    ''Check the Header found
                    If dsExcel.Tables(dvSheetName.Item(i)("SheetName")).Rows(lngRowIndex)(intFromCol - 1).ToString = "" Or dsExcel.Tables(dvSheetName.Item(i)("SheetName")).Rows(lngRowIndex)(intFromCol - 1).ToString = "(Select)" Then
                        ' When the first column is blank or "(Select)", the row counts as empty
                        ' only if every column up to LastColumn is too. The first such row ends
                        ' the scan of this sheet.
                        blnIsFromSelect = False
                        For j1 As Integer = intFromCol - 1 To intColumnIndex - 1
                            If dsExcel.Tables(dvSheetName.Item(i)("SheetName")).Rows(lngRowIndex)(j1).ToString <> "" And dsExcel.Tables(dvSheetName.Item(i)("SheetName")).Rows(lngRowIndex)(j1).ToString <> "(Select)" Then
                                blnIsFromSelect = True
                                Exit For
                            End If
                        Next
                        If blnIsFromSelect = False Then
                            Exit For
                        End If
                    End If

                    For j = 0 To dvVariableSheet.Count - 1
                        mRowNo = dvVariableSheet.Item(j)("Row").ToString
                        mColNo = dvVariableSheet.Item(j)("Col").ToString
                        strDataType = dvVariableSheet.Item(j)("Validation").ToString
                        strMandatory = dvVariableSheet.Item(j)("Mandatory").ToString
                        MinVal = dvVariableSheet.Item(j)("MinVal").ToString
                        MaxVal = dvVariableSheet.Item(j)("MaxVal").ToString
                        ' A MaxVal such as "10,2" is split into a maximum of "10" and a
                        ' FractionDigit of "2". Without a comma, FractionDigit is empty.
                        If InStr(dvVariableSheet.Item(j)("MaxVal").ToString, ",") > 0 Then
                            Dim val() As String = dvVariableSheet.Item(j)("MaxVal").ToString.Split(",")
                            MaxVal = val(0)
                            FractionDigit = val(1)
                        Else
                            MaxVal = dvVariableSheet.Item(j)("MaxVal").ToString
                            FractionDigit = ""
                        End If
                        StrDvalue = dvVariableSheet.Item(j)("ExcelValue").ToString
                        strError = dvVariableSheet.Item(j)("ErrDesc").ToString
                        strSheetname = dvVariableSheet.Item(j)("SheetName").ToString
                        strPatternid = dvVariableSheet.Item(j)("Pattern").ToString
                        strOrderNo = dvVariableSheet.Item(j)("OrderNo").ToString
                        strField1 = dvVariableSheet.Item(j)("Field1").ToString
                        strParentName = dvVariableSheet.Item(j)("ParentName").ToString
                        strElement = dvVariableSheet.Item(j)("ElementName").ToString
                        streNumId = dvVariableSheet.Item(j)("Enum").ToString
                        Dim strSplit As String = dvVariableSheet.Item(j)("SplitData").ToString
                        ' A rule with more or fewer than two "~" parts leaves strSplitData at a
                        ' length other than 2, so no split is applied.
                        If InStr(strSplit, "~", CompareMethod.Text) > 0 Then
                            strSplitData = dvVariableSheet.Item(j)("SplitData").ToString.Split("~")
                        Else
                            Array.Resize(strSplitData, 0)
                        End If

                        If UCase(mColNo) <> "STATIC" Then
                            ' The configured column is 1-based. For example, Col "3" reads table
                            ' column index 2.
                            mColNo = mColNo - 1
                            strExlValue = dsExcel.Tables(dvSheetName.Item(i)("SheetName").ToString).Rows(lngRowIndex)(CInt(mColNo)).ToString
                            If strSplitData.Length = 2 Then
                                If InStr(strExlValue, strSplitData(0)) > 0 Then
                                    strExlValue = strExlValue.Split(strSplitData(0))(Val(strSplitData(1)))
                                End If
                            End If

                            ' Same mandatory/optional rule as the cell path. The value is taken
                            ' from the row being scanned, not from a fixed cell.
                            If UCase(strMandatory) = "TRUE" Or UCase(strMandatory) <> "TRUE" And strExlValue <> "" Then
                                'Call the validate module
                                Call Validation(dvVariableSheet.Item(j)("SrNo").ToString, lngRowIndex + 2)
                            End If

                        End If
                    Next

                Next

                ' The filter is cleared per sheet so the views are left unfiltered once the loop
                ' ends.
                dvVariableSheet.RowFilter = ""
            Next

            dvSheetName.RowFilter = ""
            Me.ProgressBar1.Visible = False
            Me.lblStatus.Text = ""
            Me.lblStatus.Visible = False
        End If

        ' Released on both paths. On the detail-sheet path these were never assigned here.
        releaseObject(objSheet)
        releaseObject(objCell)

        ' True means at least one validation during this call set blnErrorFound.
        SetAndValidateData = blnErrorFound

    End Function

#End Region

#Region "Set Data for current index sheet "

    ''' <summary>
    ''' Copies layout row i of the named dsDll table into the shared fields that SetAndValidateData
    ''' and Validation read for the current value.
    ''' </summary>
    Private Sub SetData(ByVal strTableName As String, ByVal i As Integer)


        mRowNo = dsDll.Tables(strTableName).Rows(i)("Row").ToString
        mColNo = dsDll.Tables(strTableName).Rows(i)("Col").ToString
        strDataType = dsDll.Tables(strTableName).Rows(i)("Validation").ToString
        strMandatory = dsDll.Tables(strTableName).Rows(i)("Mandatory").ToString
        MinVal = dsDll.Tables(strTableName).Rows(i)("MinVal").ToString
        ' Same MaxVal rule as the detail-sheet path: "10,2" gives MaxVal "10" and FractionDigit
        ' "2", while a plain value clears FractionDigit.
        If InStr(dsDll.Tables(strTableName).Rows(i)("MaxVal").ToString, ",") > 0 Then
            Dim val() As String = dsDll.Tables(strTableName).Rows(i)("MaxVal").ToString.Split(",")
            MaxVal = val(0)
            FractionDigit = val(1)
        Else
            MaxVal = dsDll.Tables(strTableName).Rows(i)("MaxVal").ToString
            FractionDigit = ""
        End If
        StrDvalue = dsDll.Tables(strTableName).Rows(i)("ExcelValue").ToString
        strError = dsDll.Tables(strTableName).Rows(i)("ErrDesc").ToString
        strSheetname = dsDll.Tables(strTableName).Rows(i)("SheetName").ToString
        strPatternid = dsDll.Tables(strTableName).Rows(i)("Pattern").ToString
        strOrderNo = dsDll.Tables(strTableName).Rows(i)("OrderNo").ToString
        strField1 = dsDll.Tables(strTableName).Rows(i)("Field1").ToString
        strParentName = dsDll.Tables(strTableName).Rows(i)("ParentName").ToString
        strElement = dsDll.Tables(strTableName).Rows(i)("ElementName").ToString
        streNumId = dsDll.Tables(strTableName).Rows(i)("Enum").ToString
        Dim strSplit As String = dsDll.Tables(strTableName).Rows(i)("SplitData").ToString
        ' Without a "~", strSplitData is resized to zero length rather than left from the previous
        ' row, so the Length = 2 check skips splitting.
        If InStr(strSplit, "~", CompareMethod.Text) > 0 Then
            strSplitData = dsDll.Tables(strTableName).Rows(i)("SplitData").ToString.Split("~")
        Else
            Array.Resize(strSplitData, 0)
        End If

    End Sub

#End Region

End Class
