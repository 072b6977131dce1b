' Checks a chosen Excel workbook against layout and rule data held in an OleDb database, driving
' Excel through late-bound COM automation. ValidateExcelTemplate checks the workbook version and
' then, for each sheet listed in the SheetNames table, that the sheet exists and that one header
' cell can be read. validateExcelData reopens the workbook, writes starting values into
' eFilingMaster, loads the rule tables into the shared dsDll dataset, and runs the data passes,
' special checks and formulas. Both functions share objWorkBook, objExcel, conn and the progress
' controls. Each exit path calls KillProcess and then releaseObject on the workbook and on Excel.
Imports System.Data.OleDb
Partial Public Class frmGeneralInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the workbook that either function opens from strExcelPath; each function opens its own
    ''' copy and passes it to releaseObject on every exit path.
    ''' </summary>
    Dim objWorkBook As Object

    ''' <summary>
    ''' Returns True only when the version matches and every listed sheet with a non-blank name
    ''' exists and its header cell can be read. Failures are collected in blnError, so the loop
    ''' still visits every sheet before reporting.
    ''' </summary>
    Private Function ValidateExcelTemplate() As Boolean
        Try
            Dim blnError As Boolean
            Dim strCellValue As String
            Dim varobjSheetNameF As Object
            Dim blnIsSheetName As Boolean
            conn.Open()
            Dim da As New OleDbDataAdapter("Select * from [SheetNames]", conn)
            da.Fill(dsDll, "Sheet Names")
            da.Dispose()
            conn.Close()
            dvSheetName = New DataView(dsDll.Tables("Sheet Names"))
            ProgressBar1.Visible = True
            ' There is one progress step per SheetNames row; rows with a blank sheet name are
            ' skipped but still counted.
            ProgressBar1.Maximum = dsDll.Tables("Sheet Names").Rows.Count
            ProgressBar1.Value = 0
            lblStatus.Visible = True
            lblStatus.Text = "Validating Excel Sheet"
            ' CreateObject sits between StoreExcelProcess and GetExcelProcess here and in
            ' validateExcelData; keep that order when moving the Excel start-up.
            StoreExcelProcess()
            objExcel = CreateObject("Excel.Application")
            GetExcelProcess()
            objWorkBook = objExcel.Workbooks.Open(strExcelPath, False, False)
            ' Validate Excel Version
            If Not strExcelCurrentVersion = GetExcelVersion(objWorkBook) Then
                ' On a version mismatch no sheet is checked; control drops to the shared cleanup
                ' below and the function returns False.
                MessageBox.Show("Selected Excel file is not of current version which is Version :" & strExcelCurrentVersion, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                ' Columns are read by position: 0 is the sheet name, 1 the rows, 2 the column
                ' number, 3 the F or V flag and 5 the start row. Column 4 is not read, and strRows
                ' is only stored.
                For i = 0 To dsDll.Tables("Sheet Names").Rows.Count - 1
                    strSheetname = dsDll.Tables("Sheet Names").Rows(i).Item(0).ToString()
                    strRows = dsDll.Tables("Sheet Names").Rows(i).Item(1).ToString()
                    strColumns = dsDll.Tables("Sheet Names").Rows(i).Item(2).ToString()
                    strFixedVar = dsDll.Tables("Sheet Names").Rows(i).Item(3).ToString
                    strstartRow = dsDll.Tables("Sheet Names").Rows(i).Item(5).ToString
                    If Not strSheetname = "" Then
                        Try
                            ' Indexing Worksheets by a name the workbook lacks throws, so this
                            ' Catch is what turns an absent sheet into strYN = "N" and an error.
                            varobjSheetNameF = objWorkBook.Worksheets(strSheetname)
                            strYN = "Y"
                            blnIsSheetName = True
                        Catch ex As Exception
                            blnError = True
                            blnIsSheetName = False
                            strYN = "N"
                        End Try
                        If blnIsSheetName Then
                            If strFixedVar = "F" Then
                                ' Converts the column number to its letters, so 3 gives "C1" here
                                ' and 27 gives "AA1".
                                strCellValue = getColumnName(strColumns) & 1
                            ElseIf strFixedVar = "V" Then
                                ' V sheets use the row just above the data start. Arithmetic binds
                                ' tighter than &, so column 3 with start row 5 gives "C" & 4 =
                                ' "C4".
                                strCellValue = getColumnName(strColumns) & CInt(strstartRow) - 1
                            End If
                            Dim strval As String
                            Try
                                ' Only whether this read throws matters; strval is not used
                                ' afterwards.
                                strval = varobjSheetNameF.Range(strCellValue).value
                            Catch ex As Exception
                                blnError = True
                            End Try
                        Else
                            blnError = True
                        End If
                    End If
                    ProgressBar1.Value = ProgressBar1.Value + 1
                    lblStatus.Text = "Validating Excel Sheet : " & strSheetname
                Next
                If blnError Then
                    MessageBox.Show("Please select Valid Excel File.", strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    ' The success path does its own cleanup and leaves early, so it never reaches
                    ' the failure cleanup below.
                    ValidateExcelTemplate = True
                    KillProcess()
                    releaseObject(objWorkBook)
                    releaseObject(objExcel)
                    ProgressBar1.Visible = False
                    lblStatus.Text = ""
                    lblStatus.Visible = False
                    Exit Function
                End If
            End If
            ' Reached after a version mismatch or when any sheet set blnError.
            KillProcess()
            releaseObject(objWorkBook)
            releaseObject(objExcel)
            ValidateExcelTemplate = False
            ProgressBar1.Visible = False
            lblStatus.Text = ""
            lblStatus.Visible = False
        Catch ex As Exception
            ' An unexpected exception closes Excel and shows the message, then the End statement
            ' below stops the whole application, so no caller ever sees the False.
            KillProcess()
            releaseObject(objWorkBook)
            releaseObject(objExcel)
            MessageBox.Show("Validate Excel Sheet :-" & ex.Message, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ValidateExcelTemplate = False
            ProgressBar1.Visible = False
            lblStatus.Text = ""
            lblStatus.Visible = False
            End
        End Try
    End Function
    ''' <summary>
    ''' Returns False early when the workbook's financial year differs from the year chosen in
    ''' cmbAY. Otherwise it returns True only when both SetAndValidateData passes, SpecialValidation
    ''' and ExecuteFormula all return False.
    ''' </summary>
    Private Function validateExcelData() As Boolean
        ' These three calls sit outside the Try, so a failure while starting Excel is not handled
        ' by this function's Catch.
        StoreExcelProcess()
        objExcel = CreateObject("Excel.Application")
        GetExcelProcess()
        Try
            Dim blnDataError As Boolean
            Dim blnDetailError As Boolean
            Dim blnValidationError As Boolean
            objWorkBook = objExcel.Workbooks.Open(strExcelPath, False, False)
            Dim da As OleDbDataAdapter
            da = New OleDbDataAdapter("select * from Pattern", conn)
            da.Fill(dsDll, "Pattern")
            da.Dispose()
            cmdeFiling.Connection = conn
            ' Each run first restores every ExcelValue to its DefaultValue and then overwrites the
            ' creation date and city, so values from an earlier run do not carry into the rows
            ' loaded below.
            cmdeFiling.CommandText = "Update eFilingMaster set ExcelValue =DefaultValue"
            conn.Open()
            cmdeFiling.ExecuteNonQuery()
            conn.Close()
            cmdeFiling.Connection = conn
            ' The date goes in as text in yyyy-MM-dd form, with no time part.
            cmdeFiling.CommandText = "Update eFilingMaster set ExcelValue ='" & Format(dtpDate.Value.Date, "yyyy-MM-dd") & "' where ElementName ='XMLCreationDate'"
            conn.Open()
            cmdeFiling.ExecuteNonQuery()
            conn.Close()
            cmdeFiling.Connection = conn
            cmdeFiling.CommandText = "Update eFilingMaster set ExcelValue =? where ElementName ='IntermediaryCity'"
            ' OleDb binds ? placeholders by position, so the @ExcelValue name is only a label.
            ' Clearing the parameters afterwards keeps this one off later uses of the shared
            ' cmdeFiling.
            cmdeFiling.Parameters.AddWithValue("@ExcelValue", txtCity.Text)
            conn.Open()
            cmdeFiling.ExecuteNonQuery()
            conn.Close()
            cmdeFiling.Parameters.Clear()

            ' Fill adds rows to an existing dsDll table of the same name rather than replacing it.
            da = New OleDbDataAdapter("Select * from eFilingMaster order by OrderNo", conn)
            da.Fill(dsDll, "eFilingMaster")
            dtTempView = New DataView(dsDll.Tables("eFilingMaster"))
            da.Dispose()
            ' eFilingMaster is split on its Row column: rows marked 'Details' go to
            ' eFilingVariable and all other rows to eFilingFixed, both in OrderNo order.
            da = New OleDbDataAdapter("Select * from eFilingMaster where Row <> 'Details' order by OrderNo", conn)
            da.Fill(dsDll, "eFilingFixed")
            da.Dispose()
            ' Each parent appears once, ordered by the highest OrderNo among its elements, so a
            ' parent whose elements are numbered 3 and 9 sorts as 9. This query leaves out Details
            ' rows; the next one keeps them.
            da = New OleDbDataAdapter("Select  ParentName, Max(OrderNo)  from eFilingMaster where Row <> 'Details' Group by ParentName  Order by Max(OrderNo)", conn)
            da.Fill(dsDll, "eFilingFixedDistinctParent")
            da.Dispose()
            da = New OleDbDataAdapter("Select  ParentName, Max(OrderNo)  from eFilingMaster  Group by ParentName  Order by Max(OrderNo)", conn)
            da.Fill(dsDll, "eFilingMasterDistinctParent")
            da.Dispose()
            da = New OleDbDataAdapter("Select * from eFilingMaster where Row = 'Details' order by OrderNo", conn)
            da.Fill(dsDll, "eFilingVariable")
            dvVariableSheet = New DataView(dsDll.Tables("eFilingVariable"))
            da.Dispose()

            da = New OleDbDataAdapter("Select * from ParentMapping", conn)
            da.Fill(dsDll, "ParentMapping")
            da.Dispose()

            da = New OleDbDataAdapter("Select * from TableNameSpace", conn)
            da.Fill(dsDll, "TableNameSpace")
            da.Dispose()

            da = New OleDbDataAdapter("Select * from SpecialValidation order by ExpressionGroupId", conn)
            da.Fill(dsDll, "SpecialValidation")
            da.Dispose()

            da = New OleDbDataAdapter("Select * from Schedules order by SrNo", conn)
            da.Fill(dsDll, "Schedules")
            da.Dispose()

            da = New OleDbDataAdapter("Select * from XMLOrdering order by SrNo", conn)
            da.Fill(dsDll, "XMLOrdering")
            da.Dispose()

            da = New OleDbDataAdapter("Select * from XMLOrdering1 order by SrNo", conn)
            da.Fill(dsDll, "XMLOrdering1")
            da.Dispose()

            da = New OleDbDataAdapter("Select * from DuplicateElement order by SrNo", conn)
            da.Fill(dsDll, "DuplicateElement")
            da.Dispose()

            da = New OleDbDataAdapter("Select * from Enum", conn)
            da.Fill(dsDll, "Enum")
            da.Dispose()


            da = New OleDbDataAdapter("Select * from EnumErrorMsg", conn)
            da.Fill(dsDll, "EnumErrorMsg")
            da.Dispose()

            da = New OleDbDataAdapter("Select * from EvaluateFormula order by SrNo", conn)
            da.Fill(dsDll, "EvaluateFormula")
            da.Dispose()

            da = New OleDbDataAdapter("Select * from NillableElements1 order by SrNo", conn)
            da.Fill(dsDll, "NillableElements1")
            da.Dispose()

            da = New OleDbDataAdapter("Select * from NillableElements2 order by SrNo", conn)
            da.Fill(dsDll, "NillableElements2")
            da.Dispose()

            cmdeFiling.Connection = conn
            cmdeFiling.CommandText = "Select MAX(ExpressionGroupId) from SpecialValidation"
            conn.Open()
            Dim objExpressionId As Object
            objExpressionId = cmdeFiling.ExecuteScalar
            ' MAX over an empty SpecialValidation table returns DBNull, which becomes 0 here.
            intMaxExpressionId = Convert.ToInt32(IIf(IsDBNull(objExpressionId), 0, objExpressionId))
            conn.Close()
            ' This is the pass with False. strFinYear is tested after it and before the pass with
            ' True.
            blnDataError = SetAndValidateData(False)
            ' A 7-character value shaped like "YYYY-YY" is cut to its first four characters, as
            ' on frmMainForm.
            If strFinYear.Length = 7 Then
                strFinYear = Mid(strFinYear, 1, 4)
            End If
            ' A blank strFinYear skips the check. The suggested year adds one to characters 3 and
            ' 4, so a year ending in 15 is offered as that year followed by "-16".
            If Not strFinYear = Mid(cmbAY.Text, 1, 4) And Not strFinYear = "" Then
                MessageBox.Show("Selected Excel File is not of Assessment Year i.e. " & cmbAY.Text & ". Please Select valid excel file or Select Assessment year as " & strFinYear & "-" & CInt(Mid(strFinYear, 3, 2)) + 1 & ".", strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                cmbAY.Focus()
                ProgressBar1.Visible = False
                lblStatus.Text = ""
                lblStatus.Visible = False
                ' Disposing and resetting every dataset empties the tables filled above, so a
                ' retry after changing cmbAY loads them afresh.
                dsDll.Dispose()
                dsDllCopy.Dispose()
                dsExcel.Dispose()
                dsMain.Dispose()
                dsMain.Reset()
                dsDll.Reset()
                dsDllCopy.Reset()
                dsExcel.Reset()
                Me.Cursor = Cursors.Default
                KillProcess()
                releaseObject(objWorkBook)
                releaseObject(objExcel)
                validateExcelData = False
                Exit Function
            End If
            blnDetailError = SetAndValidateData(True)
            ResetCommentsAndColour()
            ' blnValidationError keeps SpecialValidation's result, and a True from ExecuteFormula
            ' can only add an error, never clear one.
            blnValidationError = SpecialValidation()
            If ExecuteFormula() Then
                blnValidationError = True
            End If
            KillProcess()
            releaseObject(objWorkBook)
            releaseObject(objExcel)
            ' Any of the three flags makes the result False; Excel is already closed at this point
            ' either way.
            If blnDataError Or blnDetailError Or blnValidationError Then
                validateExcelData = False
            Else
                validateExcelData = True
            End If
        Catch ex As Exception
            ' As in ValidateExcelTemplate, the End statement after this cleanup stops the
            ' application.
            MessageBox.Show("Validate Excel Data :-" & ex.Message, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
            validateExcelData = False
            KillProcess()
            releaseObject(objWorkBook)
            releaseObject(objExcel)
            End
        End Try
    End Function

End Class
