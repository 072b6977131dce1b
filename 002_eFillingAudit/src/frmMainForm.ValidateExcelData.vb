' Validates an Excel workbook against rule tables held in the database, in two functions that
' differ only in which assessment-year combo box they read and in their exit label. Each one
' starts Excel and opens the workbook at strExcelPath. It resets and seeds
' eFilingMaster.ExcelValue, then loads eighteen tables into the shared dataset dsDll, along with
' the views dtTempView and dvVariableSheet and the number intMaxExpressionId. The checks run in a
' fixed order: SetAndValidateData(False), the year comparison, SetAndValidateData(True),
' ResetCommentsAndColour, SpecialValidation and ExecuteFormula. The normal, year-mismatch and
' exception paths each end by calling KillProcess and releasing the workbook and application
' objects.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Text.RegularExpressions

Partial Public Class frmMainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when no check reports an error. It returns False early when the workbook's
    ''' financial year does not match the year chosen in cmbAY, and in that case skips the detail,
    ''' special and formula checks. It reads strExcelPath, conn, dtpDate and txtCity, and on the
    ''' success path leaves dsDll filled.
    ''' </summary>
    Private Function validateExcelData() As Boolean

        Dim bolDetailError As Boolean
        Dim bolFixedError As Boolean
        Dim bolSpecialError As Boolean
        Dim blnValid As Boolean
        Dim oleReader As OleDb.OleDbDataAdapter
        Dim objReader

        ' CreateObject runs between these two calls and outside the Try, so a failure to start
        ' Excel is not handled by this function's Catch.
        Call StoreExcelProcess() 'store all active process
        objExcel = CreateObject("Excel.Application") 'create Excel application
        Call GetExcelProcess() 'get current excel process

        Try

            ' Opened with UpdateLinks and ReadOnly both False, so the workbook is editable.
            objWorkBook = objExcel.Workbooks.Open(strExcelPath, False, False)

            ' Each adapter's Fill opens conn when it is closed and closes it again, which is why
            ' every explicit conn.Open below is paired with a Close before the next Fill. Fill
            ' creates the named table in dsDll, or adds rows to an existing table of that name.
            oleReader = New OleDb.OleDbDataAdapter("select * from Pattern", conn)
            oleReader.Fill(dsDll, "Pattern")
            oleReader.Dispose()

            cmdeFiling.Connection = conn
            ' This blanket reset to DefaultValue must run before the two targeted updates below,
            ' otherwise it would overwrite the creation date and city.
            cmdeFiling.CommandText = "Update eFilingMaster set ExcelValue =DefaultValue"
            conn.Open()
            cmdeFiling.ExecuteNonQuery()
            conn.Close()

            cmdeFiling.Connection = conn
            ' The picker's date is written as text in yyyy-MM-dd form, for example 2020-03-15.
            cmdeFiling.CommandText = "Update eFilingMaster set ExcelValue ='" & Format(dtpDate.Value.Date, "yyyy-MM-dd") & "' where ElementName ='XMLCreationDate'"
            conn.Open()
            cmdeFiling.ExecuteNonQuery()
            conn.Close()

            cmdeFiling.Connection = conn
            ' OleDb binds ? by position, so the name @City is not matched to anything; the first
            ' added parameter fills the only placeholder.
            cmdeFiling.CommandText = "Update eFilingMaster set ExcelValue =? where ElementName ='IntermediaryCity'"
            cmdeFiling.Parameters.Clear()
            cmdeFiling.Parameters.AddWithValue("@City", txtCity.Text)
            conn.Open()
            cmdeFiling.ExecuteNonQuery()
            conn.Close()
            ' Cleared so the later ExecuteScalar on the same command object runs with no leftover
            ' parameter.
            cmdeFiling.Parameters.Clear()


            ' Loaded only after the three updates, so the ExcelValue column seen through
            ' dtTempView already holds the defaults, the date and the city.
            oleReader = New OleDb.OleDbDataAdapter("Select * from eFilingMaster order by OrderNo", conn)
            oleReader.Fill(dsDll, "eFilingMaster")
            dtTempView = New DataView(dsDll.Tables("eFilingMaster"))
            oleReader.Dispose()

            ' This query and the Row = 'Details' query below split the master into fixed rows and
            ' detail rows; a row whose Row is NULL matches neither.
            oleReader = New OleDb.OleDbDataAdapter("Select * from eFilingMaster where Row <> 'Details' order by OrderNo", conn)
            oleReader.Fill(dsDll, "eFilingFixed")
            oleReader.Dispose()

            ' Gives one row per ParentName, ordered by the group's largest OrderNo. For example,
            ' parent A with OrderNo 1 and 5 and parent B with 3 come out as B (3) then A (5).
            oleReader = New OleDb.OleDbDataAdapter("Select  ParentName, Max(OrderNo)  from eFilingMaster where Row <> 'Details' Group by ParentName  Order by Max(OrderNo)", conn)
            oleReader.Fill(dsDll, "eFilingFixedDistinctParent")
            oleReader.Dispose()

            ' Same grouping as above, but across all rows, detail rows included.
            oleReader = New OleDb.OleDbDataAdapter("Select  ParentName, Max(OrderNo)  from eFilingMaster  Group by ParentName  Order by Max(OrderNo)", conn)
            oleReader.Fill(dsDll, "eFilingMasterDistinctParent")
            oleReader.Dispose()

            oleReader = New OleDb.OleDbDataAdapter("Select * from eFilingMaster where Row = 'Details' order by OrderNo", conn)
            oleReader.Fill(dsDll, "eFilingVariable")
            ' Shared view over the detail rows only.
            dvVariableSheet = New DataView(dsDll.Tables("eFilingVariable"))
            oleReader.Dispose()

            oleReader = New OleDb.OleDbDataAdapter("Select * from ParentMapping", conn)
            oleReader.Fill(dsDll, "ParentMapping")
            oleReader.Dispose()

            oleReader = New OleDb.OleDbDataAdapter("Select * from TableNameSpace", conn)
            oleReader.Fill(dsDll, "TableNameSpace")
            oleReader.Dispose()

            oleReader = New OleDb.OleDbDataAdapter("Select * from SpecialValidation order by ExpressionGroupId", conn)
            oleReader.Fill(dsDll, "SpecialValidation")
            oleReader.Dispose()

            oleReader = New OleDb.OleDbDataAdapter("Select * from Schedules order by SrNo", conn)
            oleReader.Fill(dsDll, "Schedules")
            oleReader.Dispose()

            oleReader = New OleDb.OleDbDataAdapter("Select * from XMLOrdering order by SrNo", conn)
            oleReader.Fill(dsDll, "XMLOrdering")
            oleReader.Dispose()

            oleReader = New OleDb.OleDbDataAdapter("Select * from XMLOrdering1 order by SrNo", conn)
            oleReader.Fill(dsDll, "XMLOrdering1")
            oleReader.Dispose()

            oleReader = New OleDb.OleDbDataAdapter("Select * from DuplicateElement order by SrNo", conn)
            oleReader.Fill(dsDll, "DuplicateElement")
            oleReader.Dispose()

            oleReader = New OleDb.OleDbDataAdapter("Select * from Enum", conn)
            oleReader.Fill(dsDll, "Enum")
            oleReader.Dispose()

            oleReader = New OleDb.OleDbDataAdapter("Select * from EnumErrorMsg", conn)
            oleReader.Fill(dsDll, "EnumErrorMsg")
            oleReader.Dispose()

            oleReader = New OleDb.OleDbDataAdapter("Select * from EvaluateFormula order by SrNo", conn)
            oleReader.Fill(dsDll, "EvaluateFormula")
            oleReader.Dispose()

            oleReader = New OleDb.OleDbDataAdapter("Select * from NillableElements1 order by SrNo", conn)
            oleReader.Fill(dsDll, "NillableElements1")
            oleReader.Dispose()

            oleReader = New OleDb.OleDbDataAdapter("Select * from NillableElements2 order by SrNo", conn)
            oleReader.Fill(dsDll, "NillableElements2")
            oleReader.Dispose()

            cmdeFiling.Connection = conn
            cmdeFiling.CommandText = "Select MAX(ExpressionGroupId) from SpecialValidation"
            conn.Open()
            objReader = cmdeFiling.ExecuteScalar
            ' MAX over an empty SpecialValidation table yields DBNull, which becomes 0 here;
            ' otherwise the largest group id is converted to Int32.
            intMaxExpressionId = Convert.ToInt32(IIf(IsDBNull(objReader), 0, objReader))
            conn.Close()

            ' Runs with False before the year check; strFinYear is read only after this call.
            bolFixedError = SetAndValidateData(False)

            ' Trims a seven-character year such as 2019-20 to 2019; a year of any other length is
            ' compared unchanged.
            If strFinYear.Length = 7 Then
                strFinYear = Mid(strFinYear, 1, 4)
            End If

            ' Example: strFinYear 2019 against cmbAY 2020-21 compares 2019 with 2020 and fails.
            ' The message then suggests 2019 followed by - and CInt(19) + 1, which gives 2019-20.
            ' An empty strFinYear skips the check entirely.
            If strFinYear <> Mid(cmbAY.Text, 1, 4) And strFinYear <> "" Then
                MessageBox.Show("Selected Excel File is not of Assessment Year i.e. " & cmbAY.Text & ". Please Select valid excel file or Select Assessment year as " & strFinYear & "-" & CInt(Mid(strFinYear, 3, 2)) + 1 & ".", strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                cmbAY.Focus()
                ProgressBar1.Visible = False
                lblStatus.Text = ""
                lblStatus.Visible = False
                ' Disposes and then resets all four datasets so their tables are dropped. The
                ' caller then gets False through Exit1.
                dsDll.Dispose()
                dsDllCopy.Dispose()
                dsExcel.Dispose()
                dsMain.Dispose()
                dsMain.Reset()
                dsDll.Reset()
                dsDllCopy.Reset()
                dsExcel.Reset()
                Cursor = Cursors.Default
                ' The cleanup order is the same here, on the success path and in the Catch:
                ' KillProcess first, then the workbook, then the application object.
                KillProcess()
                releaseObject(objWorkBook)
                releaseObject(objExcel)
                blnValid = False
                GoTo Exit1
            End If

            ' Only reached when the year check passes.
            bolDetailError = SetAndValidateData(True) 'Evaluate Data

            ' Runs after both SetAndValidateData calls and before SpecialValidation and
            ' ExecuteFormula.
            Call ResetCommentsAndColour() 'Reset comments and colour

            bolSpecialError = SpecialValidation() 'Special Validation on Columns

            ' ExecuteFormula always runs. Its True sets bolSpecialError, but its False never clears
            ' a True from SpecialValidation.
            If ExecuteFormula() = True Then
                bolSpecialError = True
            End If

            ' Excel is shut down before the result is combined, whether or not a check reported an
            ' error.
            KillProcess()
            releaseObject(objWorkBook)
            releaseObject(objExcel)

            ' blnValid is True only when all three checks returned False.
            If bolFixedError = True Or bolDetailError = True Or bolSpecialError = True Then
                blnValid = False
            Else
                blnValid = True
            End If

        Catch ex As Exception
            ' End after the message stops the whole application, so the caller never receives
            ' blnValid on this path.
            MessageBox.Show("Validate Excel Data :-" & ex.Message, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
            blnValid = False
            KillProcess()
            releaseObject(objWorkBook)
            releaseObject(objExcel)
            End

        End Try
' Target of the year-mismatch GoTo; the normal path also falls through to here.
Exit1:
        Return blnValid
    End Function

    ''' <summary>
    ''' Runs the same sequence as validateExcelData, except that the year check reads and focuses
    ''' cmbAY3 instead of cmbAY and the mismatch path jumps to Exit2. Returns True only when the
    ''' fixed, detail, special and formula checks all report no error.
    ''' </summary>
    Private Function validateExcelDataComment() As Boolean

        Dim bolDetailError As Boolean
        Dim bolFixedError As Boolean
        Dim bolSpecialError As Boolean

        Dim blnValid As Boolean
        Dim oleReader As OleDb.OleDbDataAdapter
        Dim objReader

        ' As above, Excel is started outside the Try, between the two process calls.
        Call StoreExcelProcess() 'store all active process
        objExcel = CreateObject("Excel.Application") 'create Excel application
        Call GetExcelProcess() 'get current excel process

        Try

            objWorkBook = objExcel.Workbooks.Open(strExcelPath, False, False)

            oleReader = New OleDb.OleDbDataAdapter("select * from Pattern", conn)
            oleReader.Fill(dsDll, "Pattern")
            oleReader.Dispose()

            cmdeFiling.Connection = conn
            ' Must come before the date and city updates so that DefaultValue does not overwrite
            ' them.
            cmdeFiling.CommandText = "Update eFilingMaster set ExcelValue =DefaultValue"
            conn.Open()
            cmdeFiling.ExecuteNonQuery()
            conn.Close()

            cmdeFiling.Connection = conn
            cmdeFiling.CommandText = "Update eFilingMaster set ExcelValue ='" & Format(dtpDate.Value.Date, "yyyy-MM-dd") & "' where ElementName ='XMLCreationDate'"
            conn.Open()
            cmdeFiling.ExecuteNonQuery()
            conn.Close()

            cmdeFiling.Connection = conn
            ' Positional ? placeholder; @City serves only as a label.
            cmdeFiling.CommandText = "Update eFilingMaster set ExcelValue =? where ElementName ='IntermediaryCity'"
            cmdeFiling.Parameters.Clear()
            cmdeFiling.Parameters.AddWithValue("@City", txtCity.Text)
            conn.Open()
            cmdeFiling.ExecuteNonQuery()
            conn.Close()
            cmdeFiling.Parameters.Clear()

            ' Read after the updates, so ExcelValue already reflects them.
            oleReader = New OleDb.OleDbDataAdapter("Select * from eFilingMaster order by OrderNo", conn)
            oleReader.Fill(dsDll, "eFilingMaster")
            dtTempView = New DataView(dsDll.Tables("eFilingMaster"))
            oleReader.Dispose()

            oleReader = New OleDb.OleDbDataAdapter("Select * from eFilingMaster where Row <> 'Details' order by OrderNo", conn)
            oleReader.Fill(dsDll, "eFilingFixed")
            oleReader.Dispose()

            ' One row per ParentName among the fixed rows, ordered by each group's largest
            ' OrderNo.
            oleReader = New OleDb.OleDbDataAdapter("Select  ParentName, Max(OrderNo)  from eFilingMaster where Row <> 'Details' Group by ParentName  Order by Max(OrderNo)", conn)
            oleReader.Fill(dsDll, "eFilingFixedDistinctParent")
            oleReader.Dispose()

            oleReader = New OleDb.OleDbDataAdapter("Select  ParentName, Max(OrderNo)  from eFilingMaster  Group by ParentName  Order by Max(OrderNo)", conn)
            oleReader.Fill(dsDll, "eFilingMasterDistinctParent")
            oleReader.Dispose()

            oleReader = New OleDb.OleDbDataAdapter("Select * from eFilingMaster where Row = 'Details' order by OrderNo", conn)
            oleReader.Fill(dsDll, "eFilingVariable")
            ' View over the detail rows, replacing any view that dvVariableSheet held before.
            dvVariableSheet = New DataView(dsDll.Tables("eFilingVariable"))
            oleReader.Dispose()

            oleReader = New OleDb.OleDbDataAdapter("Select * from ParentMapping", conn)
            oleReader.Fill(dsDll, "ParentMapping")
            oleReader.Dispose()

            oleReader = New OleDb.OleDbDataAdapter("Select * from TableNameSpace", conn)
            oleReader.Fill(dsDll, "TableNameSpace")
            oleReader.Dispose()

            oleReader = New OleDb.OleDbDataAdapter("Select * from SpecialValidation order by ExpressionGroupId", conn)
            oleReader.Fill(dsDll, "SpecialValidation")
            oleReader.Dispose()

            oleReader = New OleDb.OleDbDataAdapter("Select * from Schedules order by SrNo", conn)
            oleReader.Fill(dsDll, "Schedules")
            oleReader.Dispose()

            oleReader = New OleDb.OleDbDataAdapter("Select * from XMLOrdering order by SrNo", conn)
            oleReader.Fill(dsDll, "XMLOrdering")
            oleReader.Dispose()

            oleReader = New OleDb.OleDbDataAdapter("Select * from XMLOrdering1 order by SrNo", conn)
            oleReader.Fill(dsDll, "XMLOrdering1")
            oleReader.Dispose()

            oleReader = New OleDb.OleDbDataAdapter("Select * from DuplicateElement order by SrNo", conn)
            oleReader.Fill(dsDll, "DuplicateElement")
            oleReader.Dispose()

            oleReader = New OleDb.OleDbDataAdapter("Select * from Enum", conn)
            oleReader.Fill(dsDll, "Enum")
            oleReader.Dispose()

            oleReader = New OleDb.OleDbDataAdapter("Select * from EnumErrorMsg", conn)
            oleReader.Fill(dsDll, "EnumErrorMsg")
            oleReader.Dispose()

            oleReader = New OleDb.OleDbDataAdapter("Select * from EvaluateFormula order by SrNo", conn)
            oleReader.Fill(dsDll, "EvaluateFormula")
            oleReader.Dispose()

            oleReader = New OleDb.OleDbDataAdapter("Select * from NillableElements1 order by SrNo", conn)
            oleReader.Fill(dsDll, "NillableElements1")
            oleReader.Dispose()

            oleReader = New OleDb.OleDbDataAdapter("Select * from NillableElements2 order by SrNo", conn)
            oleReader.Fill(dsDll, "NillableElements2")
            oleReader.Dispose()

            cmdeFiling.Connection = conn
            cmdeFiling.CommandText = "Select MAX(ExpressionGroupId) from SpecialValidation"
            conn.Open()
            objReader = cmdeFiling.ExecuteScalar
            ' DBNull from an empty table becomes 0.
            intMaxExpressionId = Convert.ToInt32(IIf(IsDBNull(objReader), 0, objReader))
            conn.Close()

            ' Must run before the year comparison that reads strFinYear.
            bolFixedError = SetAndValidateData(False)

            ' Seven characters, as in 2019-20, are cut to the leading four.
            If strFinYear.Length = 7 Then
                strFinYear = Mid(strFinYear, 1, 4)
            End If

            ' Compares against the first four characters of cmbAY3, for example 2020 from 2020-21.
            If strFinYear <> Mid(cmbAY3.Text, 1, 4) And strFinYear <> "" Then
                MessageBox.Show("Selected Excel File is not of Assessment Year i.e. " & cmbAY3.Text & ". Please Select valid excel file or Select Assessment year as " & strFinYear & "-" & CInt(Mid(strFinYear, 3, 2)) + 1 & ".", strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                cmbAY3.Focus()
                ProgressBar1.Visible = False
                lblStatus.Text = ""
                lblStatus.Visible = False
                ' Drops the tables of all four datasets before returning False through Exit2.
                dsDll.Dispose()
                dsDllCopy.Dispose()
                dsExcel.Dispose()
                dsMain.Dispose()
                dsMain.Reset()
                dsDll.Reset()
                dsDllCopy.Reset()
                dsExcel.Reset()
                Cursor = Cursors.Default
                KillProcess()
                releaseObject(objWorkBook)
                releaseObject(objExcel)
                blnValid = False
                GoTo Exit2
            End If

            ' Only reached when the year from the workbook matches cmbAY3 or is empty.
            bolDetailError = SetAndValidateData(True)

            Call ResetCommentsAndColour() 'Reset comments and colour

            bolSpecialError = SpecialValidation() 'Special Validation on Columns

            ' A True from ExecuteFormula sets bolSpecialError, but its False never clears it.
            If ExecuteFormula() = True Then
                bolSpecialError = True
            End If


            ' Cleanup happens before the result is combined, on success and on a reported error
            ' alike.
            KillProcess()
            releaseObject(objWorkBook)
            releaseObject(objExcel)

            ' blnValid is True only when all three checks returned False.
            If bolFixedError = True Or bolDetailError = True Or bolSpecialError = True Then
                blnValid = False
            Else
                blnValid = True
            End If

        Catch ex As Exception
            ' End after the message stops the whole application, so the caller never receives
            ' blnValid on this path.
            MessageBox.Show("Validate Excel Data :-" & ex.Message, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
            blnValid = False
            ' Same cleanup as the other paths, run before End stops the application.
            KillProcess()
            releaseObject(objWorkBook)
            releaseObject(objExcel)
            End

        End Try

' Reached from the year-mismatch GoTo, or by falling through after the checks.
Exit2:
        Return blnValid

    End Function


End Class
