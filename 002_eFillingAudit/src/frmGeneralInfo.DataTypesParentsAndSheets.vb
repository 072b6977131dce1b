' Checks text values against named data types, links child rows to parent rows in the shared
' dataset, tidies an Excel sheet and loads workbook sheets into CommonModule.dsExcel. ValidateData
' works on a value passed by reference: it rejects the value on type, length or MinVal/MaxVal
' range, and rewrites dates to a fixed form. UpdateParentTable reads child-to-parent links from
' CommonModule.dsDllCopy and adds or fills "_Id" key rows in CommonModule.dsMain, so each child
' has a parent row to point at. ReadExcelData reads every sheet named in the given table over OLE
' DB; on an unrecoverable error it shuts Excel down and ends the program. Button1_Click opens the
' workbook through Excel automation, clears column E of Sheet2 and saves it.
Imports System.Xml
Imports System.Data.OleDb
Partial Public Class frmGeneralInfo
    Inherits System.Windows.Forms.Form

    '' Descripiton :- Data Validation

    '' Descripiton :- Declaration Root Element Id Column and Name
    '' Description : Declae variable for store worksheet password 
    ''Descripiton:- Data Validation
    Private Function ValidateData(ByRef StrbaseVal As String, ByVal strDatatype As String, ByVal PatternId As String, Optional ByVal MaxLen As String = "") As Boolean
        ' strWrongPattern is cleared on every call, and this function never sets it again.
        strWrongPattern = ""

        ' Type names match case-insensitively through UCase. A type not listed here, including an
        ' empty one, skips all checks and reaches the final Return True.
        Select Case UCase(strDatatype)
            Case "DATE"
                If Not IsDate(StrbaseVal) Then Return False
                ' Range checks apply only when MinVal or MaxVal, which this function reads but
                ' does not set, parse as dates.
                If IsDate(MinVal) Then
                    If CDate(MinVal) > CDate(StrbaseVal) Then
                        Return False
                    End If
                End If
                If IsDate(MaxVal) Then
                    If CDate(MaxVal) < CDate(StrbaseVal) Then
                        Return False
                    End If
                End If
                Dim dtValue As Date
                dtValue = CDate(StrbaseVal)
                ' StrbaseVal is ByRef, so the caller's value is rewritten as the year, two-digit
                ' month and two-digit day joined by hyphens; month 3 and day 7 become "03" and
                ' "07".
                StrbaseVal = dtValue.Year & "-" & Format(dtValue.Month, "00") & "-" & Format(dtValue.Day, "00")
                Return True
            Case "STRING"
                If MaxLen <> "" Then
                    ' MaxLen is text and Val turns "10" into 10, so an 11-character value fails.
                    ' Length counts every character, including signs and points.
                    If StrbaseVal.Length > Val(MaxLen) Then Return False
                End If
                Return True
            Case "DECIMAL"
                If GetCharVerification(StrbaseVal, True, ".-", True) = False Then Return False
                If MaxLen <> "" Then
                    If StrbaseVal.Length > Val(MaxLen) Then Return False
                End If
                Return True
            Case "DOUBLE"
                If GetCharVerification(StrbaseVal, True, ".-", True) = False Then Return False
                If MaxLen <> "" Then
                    If StrbaseVal.Length > Val(MaxLen) Then Return False
                End If
                ' CDbl below needs a numeric string, so any range bound forces a numeric check
                ' first. Example: with MinVal "0", MaxVal "100" and a value of "150", 150 > 100,
                ' so the result is False.
                If (MinVal <> "" Or MaxVal <> "") And Not IsNumeric(StrbaseVal) Then Return False
                If MinVal <> "" Then
                    If CDbl(StrbaseVal) < Val(MinVal) Then Return False
                End If
                If MaxVal <> "" Then
                    If CDbl(StrbaseVal) > Val(MaxVal) Then Return False
                End If
                Return True
            Case "LONG"
                If Not IsNumeric(StrbaseVal) Then Return False
                If GetCharVerification(StrbaseVal, True, "-", True) = False Then Return False
                If Int(StrbaseVal) <> Val(StrbaseVal) Then Return False
                ' A whole number written with a point, such as "12.0", passes the Int comparison
                ' (12 = 12) but is rejected here.
                If InStr(StrbaseVal, ".", CompareMethod.Text) > 0 Then Return False
                Return True
            Case "UNSIGNEDLONG"
                ' This branch has no Return of its own; a value that passes all checks falls out
                ' of the Select and returns True at the end.
                If Not IsNumeric(StrbaseVal) Then Return False
                If GetCharVerification(StrbaseVal, True, "", True) = False Then Return False
                If Val(StrbaseVal) < 0 Then Return False
                If Int(StrbaseVal) <> Val(StrbaseVal) Then Return False
                If InStr(StrbaseVal, ".", CompareMethod.Text) > 0 Then Return False
            Case "NCNAME"
                If MaxLen <> "" Then
                    If StrbaseVal.Length > Val(MaxLen) Then Return False
                End If
                Return True
            Case "INTEGER"
                If Not IsNumeric(StrbaseVal) Then Return False
                If Int(StrbaseVal) <> Val(StrbaseVal) Then Return False
                If InStr(StrbaseVal, ".", CompareMethod.Text) > 0 Then Return False
                If MaxLen <> "" Then
                    If StrbaseVal.Length > Val(MaxLen) Then Return False
                End If
                Return True
            Case "FLOAT"
                If GetCharVerification(StrbaseVal, True, ".-", True) = False Then Return False
                If MaxLen <> "" Then
                    If StrbaseVal.Length > Val(MaxLen) Then Return False
                End If
                Return True
            Case "UNSIGNEDINT"
                If Not IsNumeric(StrbaseVal) Then Return False
                ' Int rounds down, so "-0.5" becomes -1 and is rejected here, before the fraction
                ' test.
                If Int(StrbaseVal) < 0 Then Return False
                If Int(StrbaseVal) <> Val(StrbaseVal) Then Return False
                If InStr(StrbaseVal, ".", CompareMethod.Text) > 0 Then Return False
                If MaxLen <> "" Then
                    If StrbaseVal.Length > Val(MaxLen) Then Return False
                End If
                Return True
            Case "UNSIGNEDFLOAT"
                ' Unlike the signed types, length is checked before the numeric test, so an
                ' over-long non-numeric string fails on length.
                If MaxLen <> "" Then
                    If StrbaseVal.Length > Val(MaxLen) Then Return False
                End If
                If Not IsNumeric(StrbaseVal) Then Return False
                If CDbl(StrbaseVal) < 0 Then Return False
                If GetCharVerification(StrbaseVal, True, ".", True) = False Then Return False
                Return True
            Case "UNSIGNEDDEC"
                If MaxLen <> "" Then
                    If StrbaseVal.Length > Val(MaxLen) Then Return False
                End If
                If Not IsNumeric(StrbaseVal) Then Return False
                If CDbl(StrbaseVal) < 0 Then Return False
                If GetCharVerification(StrbaseVal, True, ".", True) = False Then Return False
                Return True
        End Select

        Return True

    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim DSTempExcel As New DataSet
        Dim DSTempSchema As New DataSet

        ' The schema and XML are loaded into scratch datasets, and the XML is written back to
        ' 1234.xml in the application folder; neither dataset is used further in this method.
        DSTempSchema.ReadXmlSchema(CommonModule.strAppPath & "\" & "eFiling3CA.xsd")
        DSTempExcel.ReadXml(CommonModule.strXMLPath)
        DSTempExcel.WriteXml(CommonModule.strAppPath & "\" & "1234.xml")
        Dim isInvalidSchemaCheck As Boolean
        isInvalidSchemaCheck = False

        CommonModule.StoreExcelProcess()
        ' StoreExcelProcess and GetExcelProcess are called just before and just after the Excel
        ' instance is created, and KillProcess ends the method after the save.
        objExcel = CreateObject("Excel.Application")
        CommonModule.GetExcelProcess()
        objWorkBook = objExcel.Workbooks.Open(CommonModule.strExcelPath, False, False)
        Dim excelWorkSheet, excelRange As Object
        excelWorkSheet = objWorkBook.Sheets("Sheet2")
        ' E1:E65536 spans column E down to row 65,536, the last row of a classic .xls sheet.
        excelRange = excelWorkSheet.Range("E1:E65536")
        excelRange.Activate()

        ' The sheet is unprotected with strWSheetPwd so that comments can be cleared and the
        ' column unhidden. It is then protected again with the same password before saving.
        excelWorkSheet.Unprotect(strWSheetPwd)

        excelRange.ClearComments()
        excelRange.EntireColumn.Hidden = False

        excelWorkSheet.Protect(strWSheetPwd)
        objWorkBook.Save()
        CommonModule.KillProcess()

    End Sub

    Private Function UpdateParentTable(ByVal strElementName As String, ByVal blnMultiRow As Boolean, ByVal intCount As Integer) As String
        Dim datRow As DataRow
        Dim datView As DataView
        Dim i As Integer
        Try
            ' ParentMapping lists child-to-parent links; filtering on ChildName gives every parent
            ' of this element, and each is handled in turn.
            datView = New DataView(CommonModule.dsDllCopy.Tables("ParentMapping"))
            datView.RowFilter = "ChildName = '" & strElementName & "'"
            If datView.Count > 0 Then
                For i = 0 To datView.Count - 1
                    ' When the child table carries a link column named after the parent plus
                    ' "_Id", an empty link in its last row is set to "0", matching the Id given to
                    ' a parent's first row.
                    If CommonModule.dsMain.Tables(strElementName).Columns.Contains(datView(i)("ParentName").ToString() & "_Id") Then
                        If CommonModule.dsMain.Tables(strElementName).Rows.Count > 0 Then
                            If IsDBNull(CommonModule.dsMain.Tables(strElementName).Rows(CommonModule.dsMain.Tables(strElementName).Rows.Count - 1).Item(datView(i)("ParentName").ToString() & "_Id")) Then
                                CommonModule.dsMain.Tables(strElementName).Rows(CommonModule.dsMain.Tables(strElementName).Rows.Count - 1).Item(datView(i)("ParentName").ToString() & "_Id") = "0"
                            End If
                        End If
                    End If
                    ' An empty parent table gets a first row whose own Id and root Id are both
                    ' "0".
                    If CommonModule.dsMain.Tables(datView(i)("ParentName").ToString()).Rows.Count = 0 Then
                        datRow = CommonModule.dsMain.Tables(datView(i)("ParentName").ToString()).NewRow()
                        If datRow.Table.Columns.Contains(datView(i)("ParentName").ToString() & "_Id") Then datRow.Item(datView(i)("ParentName").ToString() & "_Id") = "0"
                        If datRow.Table.Columns.Contains(strRootElementId) Then datRow.Item(strRootElementId) = "0"
                        CommonModule.dsMain.Tables(datView(i)("ParentName").ToString()).Rows.Add(datRow)
                    Else
                        ' For repeating elements, a new parent row is added only when the parent
                        ' row count equals intCount. Its Id is the count before adding, so with 2
                        ' rows and intCount 2 the new row gets Id 2. The root element's table
                        ' never gets a second row here.
                        If blnMultiRow And CommonModule.dsMain.Tables(datView(i)("ParentName").ToString()).Rows.Count = intCount Then
                            If Not (datView(i)("ParentName").ToString() = strRootElement And CommonModule.dsMain.Tables(datView(i)("ParentName").ToString()).Rows.Count > 0) Then
                                datRow = CommonModule.dsMain.Tables(datView(i)("ParentName").ToString()).NewRow()
                                If datRow.Table.Columns.Contains(datView(i)("ParentName").ToString() & "_Id") Then datRow.Item(datView(i)("ParentName").ToString() & "_Id") = CommonModule.dsMain.Tables(datView(i)("ParentName").ToString()).Rows.Count
                                If datRow.Table.Columns.Contains(strRootElementId) Then datRow.Item(strRootElementId) = "0"
                                CommonModule.dsMain.Tables(datView(i)("ParentName").ToString()).Rows.Add(datRow)
                            End If
                        End If
                    End If
                    ' The return value is overwritten on each pass, so only the last parent in the
                    ' filtered view is returned. An empty string means there was no mapping or an
                    ' error occurred.
                    UpdateParentTable = datView(i)("ParentName").ToString()
                Next
            Else
                UpdateParentTable = ""
            End If
            datView.RowFilter = ""
        Catch ex As Exception
            MessageBox.Show("Update Parent Table :- " & ex.Message, CommonModule.strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
            UpdateParentTable = ""
        End Try
    End Function
    Private Sub ReadExcelData(ByVal strTempExcelPath As String, ByVal datatable As DataTable)
        Dim StrSheetNAme As String
        Dim cn As New OleDbConnection
        Dim Count As Integer
        Dim cmd As OleDbDataAdapter
        Dim Str As String
        Count = 0
        ' Add  for to Read Entire excel as a data and store in schema type structure.
        Try

            ' Jet 4.0 opens the workbook as an Excel 8.0 data source, and IMEX=1 makes columns of
            ' mixed types read as text.
            Str = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strTempExcelPath & ";Extended Properties=""Excel 8.0;IMEX=1"""

            cn = New OleDbConnection(Str)
            cn.Open()
            'check each sheet in datatable to store data in their schema
            For i = 0 To datatable.Rows.Count - 1

                Try
                    StrSheetNAme = datatable.Rows(i).Item(0).ToString()
                    Dim strSql As String
                    ' The first column of each row is a sheet name. Appending "$" addresses the
                    ' whole sheet, and the result fills a table of the same name in
                    ' CommonModule.dsExcel.
                    strSql = "SELECT * FROM [" & datatable.Rows(i).Item(0) & "$]"
                    cmd = New OleDbDataAdapter(strSql, cn)
                    cmd.Fill(CommonModule.dsExcel, datatable.Rows(i).Item(0))

                    cmd.Dispose()
                Catch ex As Exception
                    ' The error is matched by its exact message text. When a sheet has too many
                    ' columns, the read is retried with the range limited to columns A through CZ.
                    If ex.Message = "Too many fields defined." Then
                        StrSheetNAme = datatable.Rows(i).Item(0).ToString()
                        Dim strSql As String
                        strSql = "SELECT * FROM [" & datatable.Rows(i).Item(0) & "$A1:CZ]"
                        cmd = New OleDbDataAdapter(strSql, cn)
                        cmd.Fill(CommonModule.dsExcel, datatable.Rows(i).Item(0))

                        cmd.Dispose()
                    Else
                        ' Any other failure closes the connection, reports the sheet, stops the
                        ' Excel process, releases the COM objects and ends the whole application
                        ' with End.
                        If cn.State = ConnectionState.Open Then cn.Close()
                        MessageBox.Show("Reading Excel sheet- " & StrSheetNAme & ". Error Description-" & ex.Message, CommonModule.strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        CommonModule.KillProcess()
                        releaseObject(objWorkBook)
                        releaseObject(objExcel)

                        End
                    End If

                End Try

            Next

            cn.Close()

        Catch ex As Exception
            If cn.State = ConnectionState.Open Then cn.Close()
            ' A failure before the first sheet is named, such as when opening the connection,
            ' leaves StrSheetNAme unset, so the message shows no sheet name.
            MessageBox.Show("Reading Excel sheet- " & StrSheetNAme & ". Error Description-" & ex.Message, CommonModule.strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
            CommonModule.KillProcess()
            releaseObject(objWorkBook)
            releaseObject(objExcel)

            End
        End Try

    End Sub
End Class
