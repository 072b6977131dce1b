' Evaluates validation formulas from the EvaluateFormula table by writing each one into a fixed
' scratch cell on the workbook's DATA sheet, reading Excel's result, and recording failures in the
' matching error entries of dtTempView. It also loads per-form settings from the eFTA table for a
' chosen form number and assessment year, reads a workbook's version from its Instructions sheet,
' appends text to a log file, and handles link and browse events. SetVariables and the shared
' objects objWorkBook, dsDll, dsExcel, dtTempView and dvSheetName must be filled before
' ExecuteFormula runs.
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Runtime.InteropServices
Imports System.Xml
Imports System.IO
Imports System.Security.Cryptography
Imports System.Drawing.Color
Partial Public Class frmGeneralInfo
    Inherits System.Windows.Forms.Form


    ''Global variables used in the code
    ''Excel work book object

    ''Excel application object

    ''Temporary data view object

    ''Sheet Name data view

    ''Prefix to be used in the form

    ''Temporary file name

    ''Namespace details

    ''Dataset Variables

    ''Constants for the row and col where the formula should be evaluated

    ''Variables for template path and sample path - used in various procedures

    ''Password details

    Private Function ExecuteFormula() As Boolean
        'This function evaluates the formula given in the Evaluate Formula table
        'by writing in the formula into a blank column and getting the evaluated value

        Dim dtEvalForm As New DataView(dsDll.Tables("EvaluateFormula"))

        ' intI is declared outside the Try block so that the Catch block can report which formula
        ' index was being evaluated.
        Dim intI As Integer
        Dim objDataSheet As Object


        Dim strRow As String
        Dim blnFormulaFailed As Boolean

        blnFormulaFailed = False

        Try
            'If there are no formulas to be evaluated then there is no need to proceed
            If dtEvalForm.Count = 0 Then
                ' False means nothing failed. The function returns True when any formula matched
                ' its Output value or when an exception was caught.
                ExecuteFormula = False
                Exit Function
            End If

            ''Unprotect the DATA sheet
            objDataSheet = CType(objWorkBook.Sheets("DATA"), Excel.Worksheet)
            ' The sheet must be unprotected before the scratch formula can be written. It is
            ' protected again with the same password at the end and in the Catch block.
            objDataSheet.Unprotect(strWSheetPwd)

            For intI = 0 To dtEvalForm.Count - 1
                ' A formula that contains "@Row" (matched ignoring case) is evaluated once per
                ' data row, with @Row replaced by that row's Excel row number.
                If InStr(dtEvalForm(intI).Item("ValidationFormula").ToString, "@Row", vbTextCompare) > 0 Then
                    ' Narrows dtTempView to the error entry for this sheet and column. Only the
                    ' first match receives the failing rows.
                    dtTempView.RowFilter = "SheetName ='" & dtEvalForm(intI).Item("ErrorSheetName").ToString & "' and Col = '" & dtEvalForm(intI).Item("Column").ToString & "'"
                    ' RowStart is an Excel row number, and Excel row = index + 2. For example,
                    ' RowStart 5 starts at table index 3, which is written back into the formula
                    ' as row 5.
                    For intRow As Integer = CInt(dtEvalForm(intI).Item("RowStart").ToString) - 2 To dsExcel.Tables(dtEvalForm(intI).Item("SheetName").ToString).Rows.Count - 1
                        ' A blank first cell ends the scan, so rows after the first empty one are
                        ' not checked.
                        If dsExcel.Tables(dtEvalForm(intI).Item("SheetName").ToString).Rows(intRow).Item(0).ToString = "" Then
                            Exit For
                        End If

                        ' Replace with count -1 substitutes every @Row. A failure is a result
                        ' equal to Output (ignoring case) or a result whose text is "-2146826273".
                        objDataSheet.Cells(constIntFormulaRow, constIntFormulaCol).Formula = "=" & Replace(dtEvalForm(intI).Item("ValidationFormula").ToString, "@Row", intRow + 2, 1, -1, vbTextCompare)
                        ''Check if the value is equal to the Output value specified in the table to determine if the validation is false
                        If UCase(objDataSheet.Cells(constIntFormulaRow, constIntFormulaCol).Value.ToString) = UCase(dtEvalForm(intI).Item("Output").ToString) Or objDataSheet.Cells(constIntFormulaRow, constIntFormulaCol).Value.ToString = "-2146826273" Then
                            ''Since the value is equal to the Output value mentioned in the table - The validation is false

                            blnFormulaFailed = True
                            If dtTempView.Count > 0 Then
                                ' ErrRows is limited to 255 characters. If appending this row
                                ' would go past the limit, the row is not recorded, but
                                ' blnFormulaFailed stays True.
                                If Len(dtTempView(0).Item("ErrRows") & "," & Replace(dtEvalForm(intI).Item("Row").ToString, "@Row", intRow + 2, 1, -1, vbTextCompare)) <= 255 Then
                                    ' With an empty description, the entry starts with this row. A
                                    ' different description replaces both the description and the
                                    ' row list. The same description appends the row, so "5" plus
                                    ' row 7 becomes "5,7".
                                    If dtTempView(0).Item("ErrDesc").ToString = "" Then
                                        dtTempView(0).Item("ErrDesc") = dtEvalForm(intI).Item("ErrorDesc").ToString
                                        dtTempView(0).Item("ErrRows") = Replace(dtEvalForm(intI).Item("Row").ToString, "@Row", intRow + 2, 1, -1, vbTextCompare)
                                    ElseIf InStr(dtTempView(0).Item("ErrDesc").ToString, dtEvalForm(intI).Item("ErrorDesc").ToString, vbTextCompare) <= 0 Then
                                        dtTempView(0).Item("ErrDesc") = dtEvalForm(intI).Item("ErrorDesc").ToString
                                        dtTempView(0).Item("ErrRows") = Replace(dtEvalForm(intI).Item("Row").ToString, "@Row", intRow + 2, 1, -1, vbTextCompare)
                                    Else
                                        dtTempView(0).Item("ErrDesc") = dtEvalForm(intI).Item("ErrorDesc").ToString
                                        dtTempView(0).Item("ErrRows") = dtTempView(0).Item("ErrRows") & "," & Replace(dtEvalForm(intI).Item("Row").ToString, "@Row", intRow + 2, 1, -1, vbTextCompare)
                                    End If
                                End If
                            End If

                        End If
                        ' The scratch cell is cleared after each evaluation, so the next formula
                        ' starts from an empty cell and the sheet is left as it was.
                        objDataSheet.Cells(constIntFormulaRow, constIntFormulaCol).Formula = ""
                    Next
                    ' The filter is reset so that later lookups see the whole view.
                    dtTempView.RowFilter = ""
                Else

                    ' A formula without @Row is evaluated once, exactly as written.
                    objDataSheet.Cells(constIntFormulaRow, constIntFormulaCol).Formula = "=" & dtEvalForm(intI).Item("ValidationFormula").ToString
                    If UCase(objDataSheet.Cells(constIntFormulaRow, constIntFormulaCol).Value.ToString) = UCase(dtEvalForm(intI).Item("Output").ToString) Or objDataSheet.Cells(constIntFormulaRow, constIntFormulaCol).Value.ToString = "-2146826273" Then
                        blnFormulaFailed = True
                        strRow = ""

                        ' Sheets whose FixedVariable is "V" (ignoring case) use "Details" as the
                        ' row key. Otherwise, or when the sheet is not listed, the formula's Row
                        ' value is used.
                        dvSheetName.RowFilter = "SheetName ='" & dtEvalForm(intI).Item("ErrorSheetName").ToString & "'"
                        If dvSheetName.Count > 0 Then
                            If UCase(dvSheetName(0).Item("FixedVariable").ToString) = "V" Then
                                strRow = "Details"
                            Else
                                strRow = dtEvalForm(intI).Item("Row").ToString
                            End If
                        Else
                            strRow = dtEvalForm(intI).Item("Row").ToString
                        End If
                        dvSheetName.RowFilter = ""
                        ' First tries an exact sheet, row and column match. If one is found, only
                        ' its description is updated.
                        dtTempView.RowFilter = "SheetName ='" & dtEvalForm(intI).Item("ErrorSheetName").ToString & "' and Row ='" & dtEvalForm(intI).Item("Row").ToString & "' and Col = '" & dtEvalForm(intI).Item("Column").ToString & "'"
                        If dtTempView.Count > 0 Then
                            dtTempView(0).Item("ErrDesc") = dtEvalForm(intI).Item("ErrorDesc").ToString
                        Else
                            ' Falls back to the row key chosen above. Under the 255-character
                            ' limit the description is set, and for "Details" the entry's ErrRows
                            ' is overwritten with this formula's Row.
                            dtTempView.RowFilter = "SheetName ='" & dtEvalForm(intI).Item("ErrorSheetName").ToString & "' and Row ='" & strRow & "' and Col = '" & dtEvalForm(intI).Item("Column").ToString & "'"
                            If dtTempView.Count > 0 Then
                                If Len(dtTempView(0).Item("ErrRows") & "," & dtEvalForm(intI).Item("Row").ToString) <= 255 Then
                                    dtTempView(0).Item("ErrDesc") = dtEvalForm(intI).Item("ErrorDesc").ToString
                                    If strRow = "Details" Then
                                        dtTempView(0).Item("ErrRows") = dtEvalForm(intI).Item("Row").ToString
                                    End If

                                End If
                            End If
                        End If
                        dtTempView.RowFilter = ""
                    End If
                    objDataSheet.Cells(constIntFormulaRow, constIntFormulaCol).Formula = ""

                End If
            Next
            ' Protects the sheet again before returning whether any formula failed.
            objDataSheet.Protect(strWSheetPwd)
            ExecuteFormula = blnFormulaFailed
        Catch ex As Exception
            ' The failing formula index is written directly in front of the exception text, with
            ' no separator.
            MessageBox.Show("Evaluate Special Validation :-" & intI & ex.Message, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
            If objDataSheet IsNot Nothing Then objDataSheet.Protect(strWSheetPwd)
            ' After an error the sheet, workbook and Excel application objects are released.
            ' Callers should not use objWorkBook or objExcel afterwards, and True is returned as a
            ' failure.
            releaseObject(objDataSheet)
            releaseObject(objWorkBook)
            releaseObject(objExcel)
            ExecuteFormula = True
            Exit Function
        End Try
    End Function
    Private Sub GenerateLog(ByVal strData As String)
        ' The True argument opens the file for appending, so each call adds one line to this file
        ' in the application folder and creates the file if it is missing.
        Dim swPastFileContents As New StreamWriter(strAppPath & "\Interop.XMLSuccess.dll", _
                                  True)
        swPastFileContents.WriteLine(strData)
        swPastFileContents.Flush()
        swPastFileContents.Close()

    End Sub

    Public Sub SetVariables(ByVal strFNo As String, ByVal strAY As String)
        'This function sets the variables based on the form selected and the Assessment year chosen
        'The information is taken from the eFTA table
        Dim dReader As OleDb.OleDbDataReader
        Dim dCommand As New OleDb.OleDbCommand
        ' OleDb binds the ? placeholders by position, not by name. The parameters must be added in
        ' the order Assyear, then FormNo.
        dCommand.CommandText = "SELECT * from eFTA where Active =-1 and Assyear = ? and FormNo = ?"
        ' Nothing becomes an empty string, so a missing value matches no row instead of throwing.
        dCommand.Parameters.AddWithValue("@Assyear", If(strAY, ""))
        dCommand.Parameters.AddWithValue("@FormNo", If(strFNo, ""))
        dCommand.Connection = conneFTA
        ' The connection is opened and closed inside this method. It must be closed on entry,
        ' because opening an already open connection throws.
        conneFTA.Open()
        dReader = dCommand.ExecuteReader
        If dReader.HasRows = True Then
            ' If several active rows match, only the first one is used.
            dReader.Read()

            strDllName = dReader("DllFile").ToString
            strSchemaName = dReader("SchemaFile").ToString
            ' The temporary file name comes from Prefix. For example, Prefix "ABC" gives
            ' "MyTempeFilingAuditABC.xml".
            strTempFileName = "MyTempeFilingAudit" & dReader("Prefix").ToString & ".xml"
            strFileNamePrefix = dReader("Prefix").ToString
            lblDescription.Text = dReader("FormDescription").ToString
            grpDesc.Visible = True
            ' Folder and file name are joined with a backslash. An empty folder therefore yields a
            ' path that starts with "\".
            strTemplatePath = dReader("ExcelTemplatePath").ToString & "\" & dReader("ExcelTemplate").ToString
            strSamplePath = dReader("ExcelSamplePath").ToString & "\" & dReader("ExcelSample").ToString
            strNamespace = dReader("NameSpace").ToString
            strNamespaceToBeReplace = dReader("NamespaceTobeRepace").ToString
            strNamespaceToBeReplace1 = dReader("NamespaceTobeRepace1").ToString
            strNamespaceToBeReplace2 = dReader("NamespaceTobeRepace2").ToString
            strNamespaceReplace = dReader("NamespaceRepaceWith").ToString
            strExcelCurrentVersion = dReader("ExcelCurrentVersion").ToString
            strDatasetName = dReader("DataSetName").ToString()
            strDatasetPrefix = dReader("DataSetPrefix").ToString()
        Else
            ' When no row matches, every setting is cleared and the description group is hidden,
            ' so values from a previously chosen form do not linger.
            strDllName = ""
            strSchemaName = ""
            strTempFileName = ""
            strFileNamePrefix = ""
            lblDescription.Text = ""
            grpDesc.Visible = False
            strTemplatePath = ""
            strSamplePath = ""
            strNamespace = ""
            strNamespaceToBeReplace = ""
            strNamespaceToBeReplace1 = ""
            strNamespaceToBeReplace2 = ""
            strNamespaceReplace = ""
            strExcelCurrentVersion = ""
            strDatasetName = ""
            strDatasetPrefix = ""
        End If

        dReader.Close()
        conneFTA.Close()
        dCommand.Dispose()
    End Sub
    Private Function GetExcelVersion(ByVal objWorkbookObject As Object) As String
        Dim objSheet As Object
        Dim strVersion As String
        ' The version comes from cell B2 (row 2, column 2) of the Instructions sheet. A workbook
        ' without that sheet throws here.
        objSheet = CType(objWorkbookObject.Sheets("Instructions"), Excel.Worksheet) ' Finds the version number of the Excel file
        ' Activating the sheet changes the workbook's active sheet as a side effect.
        objSheet.Activate()
        strVersion = CStr(objSheet.Cells(2, 2).Value)
        releaseObject(objSheet)
        Return strVersion
    End Function


    Private Sub lblFeatures_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        ' BringToFront keeps the panel above any controls that overlap it.
        pnlFeatures.Visible = True
        pnlFeatures.BringToFront()
    End Sub

    Private Sub lblClose_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        pnlFeatures.Visible = False
    End Sub

    Private Sub btnBrowseXML_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim dlgFile As New OpenFileDialog
            dlgFile.Filter = "XML File (*.xml)|*.xml"
            Dim filePath1 As String
            If dlgFile.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The wait cursor shows only while the chosen path is copied, and the normal
                ' cursor is restored right after.
                Cursor = Cursors.WaitCursor
                filePath1 = dlgFile.FileName
                txtXMLFilePath.Text = filePath1
                ' strXMLPath keeps the trimmed path for later use. Cancelling the dialog leaves
                ' both the text box and strXMLPath unchanged.
                strXMLPath = Trim(txtXMLFilePath.Text)
                Cursor = Cursors.Default

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
