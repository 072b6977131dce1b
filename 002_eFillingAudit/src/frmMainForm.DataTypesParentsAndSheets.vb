' Validates and normalises single values against a declared data type, keeps parent rows in the
' in-memory dataset consistent when a child element is written, and loads named Excel sheets into
' tables. ValidateData reads the shared MinVal and MaxVal strings as optional bounds and may
' rewrite the value it is given. UpdateParentTable uses the ParentMapping table in dsDllCopy to
' find which dsMain tables are parents of an element. ReadExcelData fills dsExcel with one table
' per sheet name, and on an unrecoverable read error it shuts the application down.
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports System.Math
Imports System.ComponentModel

Partial Public Class frmMainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns False at the first failed check for the given type. The DATE case also rewrites
    ''' StrbaseVal through ByRef, so the caller gets the normalised text back.
    ''' </summary>
    Private Function ValidateData(ByRef StrbaseVal As String, ByVal strDatatype As String, ByVal PatternId As String, Optional ByVal MaxLen As String = "") As Boolean

        strWrongPattern = ""

        ' The type name is upper-cased, so the match ignores case. A type that matches no Case
        ' skips every check and reaches the final Return True.
        Select Case UCase(strDatatype)
            Case "DATE"
                Dim dtTempval As Date

                If IsDate(StrbaseVal) = False Then
                    Return False
                End If

                ' A bound is applied only when the shared MinVal or MaxVal parses as a date. An
                ' empty or non-date bound is ignored.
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

                dtTempval = StrbaseVal

                ' Rewrites the value as year-month-day with a two-digit month and day. For
                ' example, a value parsed as 7 March 2021 becomes "2021-03-07".
                StrbaseVal = dtTempval.Year & "-" & Format(dtTempval.Month, "00") & "-" & Format(dtTempval.Day, "00")

                Return True

            Case "STRING"

                ' The length limit applies only when MaxLen is given. Val reads only the leading
                ' digits, so "10" allows 10 characters, and a MaxLen that does not start with a
                ' digit becomes 0.
                If MaxLen <> "" Then
                    If StrbaseVal.Length > Val(MaxLen) Then
                        Return False
                    End If
                End If

                Return True

            Case "DECIMAL"
                If GetCharVerification(StrbaseVal, True, ".-", True) = False Then
                    Return False
                End If


                If MaxLen <> "" Then
                    If StrbaseVal.Length > Val(MaxLen) Then
                        Return False
                    End If
                End If

                Return True

            Case "DOUBLE"
                If GetCharVerification(StrbaseVal, True, ".-", True) = False Then
                    Return False
                End If

                If MaxLen <> "" Then
                    If StrbaseVal.Length > Val(MaxLen) Then
                        Return False
                    End If
                End If


                ' The CDbl range checks below would throw on non-numeric text, so any bound
                ' requires the value to be numeric first. The bounds are read with Val, so a bound
                ' of "abc" acts as 0.
                If (MinVal <> "" Or MaxVal <> "") And IsNumeric(StrbaseVal) = False Then
                    Return False
                End If

                If MinVal <> "" Then
                    If CDbl(StrbaseVal) < Val(MinVal) Then
                        Return False
                    End If
                End If

                If MaxVal <> "" Then
                    If CDbl(StrbaseVal) > Val(MaxVal) Then
                        Return False
                    End If
                End If

                Return True

            Case "LONG"


                If IsNumeric(StrbaseVal) = False Then
                    Return False
                End If

                If GetCharVerification(StrbaseVal, True, "-", True) = False Then
                    Return False
                End If

                ' Int rounds the converted value down while Val reads the plain digits. Their
                ' difference rejects fractions: "12.5" gives 12 against 12.5. A value such as
                ' "12.0" passes this check but is caught by the dot test that follows.
                If Int(StrbaseVal) <> Val(StrbaseVal) Then
                    Return False
                End If

                If InStr(StrbaseVal, ".", CompareMethod.Text) > 0 Then
                    Return False
                End If

                Return True

            Case "UNSIGNEDLONG"


                If IsNumeric(StrbaseVal) = False Then
                    Return False
                End If

                If GetCharVerification(StrbaseVal, True, "", True) = False Then
                    Return False
                End If

                ' Negative values are rejected here. Valid input then leaves the Select without
                ' its own Return and gets True from the end of the function.
                If Val(StrbaseVal) < 0 Then
                    Return False
                End If

                If Int(StrbaseVal) <> Val(StrbaseVal) Then
                    Return False
                End If

                If InStr(StrbaseVal, ".", CompareMethod.Text) > 0 Then
                    Return False
                End If

            Case "NCNAME"
                If MaxLen <> "" Then
                    If StrbaseVal.Length > Val(MaxLen) Then
                        Return False
                    End If
                End If

                Return True

            Case "INTEGER"


                If IsNumeric(StrbaseVal) = False Then
                    Return False
                End If

                If Int(StrbaseVal) <> Val(StrbaseVal) Then
                    Return False
                End If

                If InStr(StrbaseVal, ".", CompareMethod.Text) > 0 Then
                    Return False
                End If

                If MaxLen <> "" Then
                    If StrbaseVal.Length > Val(MaxLen) Then
                        Return False
                    End If
                End If

                Return True

            Case "FLOAT"
                If GetCharVerification(StrbaseVal, True, ".-", True) = False Then
                    Return False
                End If

                If MaxLen <> "" Then
                    If StrbaseVal.Length > Val(MaxLen) Then
                        Return False
                    End If
                End If

                Return True


            Case "UNSIGNEDINT"

                If IsNumeric(StrbaseVal) = False Then
                    Return False
                End If

                ' Int rounds toward negative infinity, so "-0.5" becomes -1 and is rejected here
                ' rather than reaching the fraction check.
                If Int(StrbaseVal) < 0 Then
                    Return False
                End If

                If Int(StrbaseVal) <> Val(StrbaseVal) Then
                    Return False
                End If

                If InStr(StrbaseVal, ".", CompareMethod.Text) > 0 Then
                    Return False
                End If

                If MaxLen <> "" Then
                    If StrbaseVal.Length > Val(MaxLen) Then
                        Return False
                    End If
                End If

                Return True


            Case "UNSIGNEDFLOAT"
                If MaxLen <> "" Then
                    If StrbaseVal.Length > Val(MaxLen) Then
                        Return False
                    End If
                End If

                ' Unlike DECIMAL and FLOAT, the unsigned variants check the length first, then
                ' require numeric text, then require a non-negative value.
                If IsNumeric(StrbaseVal) = False Then
                    Return False
                End If

                If CDbl(StrbaseVal) < 0 Then
                    Return False
                End If

                If GetCharVerification(StrbaseVal, True, ".", True) = False Then
                    Return False
                End If

                Return True


            Case "UNSIGNEDDEC"
                If MaxLen <> "" Then
                    If StrbaseVal.Length > Val(MaxLen) Then
                        Return False
                    End If
                End If

                If IsNumeric(StrbaseVal) = False Then
                    Return False
                End If

                If CDbl(StrbaseVal) < 0 Then
                    Return False
                End If

                If GetCharVerification(StrbaseVal, True, ".", True) = False Then
                    Return False
                End If

                Return True

        End Select

        ' Reached by UNSIGNEDLONG values that pass every check and by any unrecognised type.
        Return True

    End Function


    ''' <summary>
    ''' Makes sure every mapped parent table of strElementName has a row the child can attach to.
    ''' Returns the name of the last parent processed, "" when the element has no mapping, or ""
    ''' after showing an error.
    ''' </summary>
    Private Function UpdateParentTable(ByVal strElementName As String, ByVal blnMultiRow As Boolean, ByVal intCount As Integer) As String

        Try

            Dim dvTemp As DataView
            Dim drTemp As DataRow
            dvTemp = New DataView(dsDllCopy.Tables("ParentMapping"))
            dvTemp.RowFilter = "ChildName = '" & strElementName & "'"
            If dvTemp.Count > 0 Then
                Dim i As Integer
                For i = 0 To dvTemp.Count - 1

                    ' If the child table carries a <Parent>_Id link column and its newest row has
                    ' no value there, that row is linked to parent id "0".
                    If dsMain.Tables(strElementName).Columns.Contains(dvTemp(i)("ParentName").ToString & "_Id") Then
                        If dsMain.Tables(strElementName).Rows.Count > 0 Then
                            If IsDBNull(dsMain.Tables(strElementName).Rows(dsMain.Tables(strElementName).Rows.Count - 1)(dvTemp(i)("ParentName").ToString & "_Id")) Then
                                dsMain.Tables(strElementName).Rows(dsMain.Tables(strElementName).Rows.Count - 1)(dvTemp(i)("ParentName").ToString & "_Id") = "0"
                            End If
                        End If
                    End If

                    ' An empty parent table gets a first row whose own id and root id are "0".
                    ' This is how the first child row finds a parent.
                    If dsMain.Tables(dvTemp(i)("ParentName").ToString).Rows.Count = 0 Then
                        drTemp = dsMain.Tables(dvTemp(i)("ParentName").ToString).NewRow

                        If drTemp.Table.Columns.Contains(dvTemp(i)("ParentName").ToString & "_Id") Then
                            drTemp(dvTemp(i)("ParentName").ToString & "_Id") = "0"
                        End If
                        If drTemp.Table.Columns.Contains(strRootElementId) Then
                            drTemp(strRootElementId) = "0"
                        End If
                        dsMain.Tables(dvTemp(i)("ParentName").ToString).Rows.Add(drTemp)
                    Else
                        ' For repeating elements, a new parent row is added when the parent table
                        ' holds exactly intCount rows. The else branch already means rows exist,
                        ' so this excludes only the root element, which keeps a single row.
                        If blnMultiRow And dsMain.Tables(dvTemp(i)("ParentName").ToString).Rows.Count = intCount Then
                            If Not ((dvTemp(i)("ParentName").ToString = strRootElement) And dsMain.Tables(dvTemp(i)("ParentName").ToString).Rows.Count > 0) Then
                                drTemp = dsMain.Tables(dvTemp(i)("ParentName").ToString).NewRow

                                If drTemp.Table.Columns.Contains(dvTemp(i)("ParentName").ToString & "_Id") Then
                                    ' The new id equals the row count before the add. With rows 0
                                    ' and 1 present, the new row gets id 2, so ids follow
                                    ' zero-based row positions.
                                    drTemp(dvTemp(i)("ParentName").ToString & "_Id") = dsMain.Tables(dvTemp(i)("ParentName").ToString).Rows.Count
                                End If

                                If drTemp.Table.Columns.Contains(strRootElementId) Then
                                    drTemp(strRootElementId) = "0"
                                End If

                                dsMain.Tables(dvTemp(i)("ParentName").ToString).Rows.Add(drTemp)
                            End If

                        End If
                    End If

                    ' Overwritten on each pass, so with several parents only the last one in the
                    ' filtered view is returned.
                    UpdateParentTable = dvTemp(i)("ParentName").ToString

                Next

            Else
                UpdateParentTable = ""
            End If
            dvTemp.RowFilter = ""
        Catch ex As Exception
            ' Errors are shown to the user and reported to the caller as an empty parent name, not
            ' rethrown.
            MessageBox.Show("Update Parent Table :- " & ex.Message, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return ""
        End Try


    End Function


    ''' <summary>
    ''' Each row of datatable names a sheet in its first column. That sheet is loaded into a dsExcel
    ''' table of the same name over one shared connection.
    ''' </summary>
    Private Sub ReadExcelData(ByVal strTempExcelPath As String, ByVal datatable As DataTable)

        Dim strTempSheet As String

        Dim oConn As New OleDbConnection

        Try

            Dim da As OleDbDataAdapter

            Dim strSelect As String
            Dim strProvider As String
            ' Uses the Jet provider for Excel 8.0 workbooks. IMEX=1 makes columns with mixed types
            ' come back as text, so later validation works on strings.
            strProvider = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" _
                       & strTempExcelPath & ";Extended Properties=""Excel 8.0;IMEX=1"""

            oConn = New OleDbConnection(strProvider)
            oConn.Open()

            ' One failing sheet does not stop the loop unless its error is fatal. The inner Try
            ' handles retries sheet by sheet.
            For i = 0 To datatable.Rows.Count - 1
                Try
                    strTempSheet = datatable.Rows(i).Item(0).ToString

                    strSelect = "SELECT * FROM [" & datatable.Rows(i).Item(0) & "$]"

                    da = New OleDbDataAdapter(strSelect, oConn)

                    ' Fill targets a dsExcel table named after the sheet. If a table with that
                    ' name already exists, rows are added to it.
                    da.Fill(dsExcel, datatable.Rows(i).Item(0))

                    da.Dispose()
                Catch ex As Exception
                    ' This message is matched as an exact string. In that case the sheet is read
                    ' again, limited to columns A through CZ, which is 104 columns.
                    If ex.Message = "Too many fields defined." Then
                        strTempSheet = datatable.Rows(i).Item(0).ToString

                        strSelect = "SELECT * FROM [" & datatable.Rows(i).Item(0) & "$A1:CZ]"

                        da = New OleDbDataAdapter(strSelect, oConn)

                        da.Fill(dsExcel, datatable.Rows(i).Item(0))

                        da.Dispose()
                    Else
                        ' Any other read error is fatal. The connection is closed, the user is
                        ' told which sheet failed, the Excel process and COM objects are released,
                        ' and End terminates the whole application.
                        If oConn.State = ConnectionState.Open Then
                            oConn.Close()
                        End If
                        MessageBox.Show("Reading Excel sheet- " & strTempSheet & ". Error Description-" & ex.Message, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Call KillProcess()
                        releaseObject(objWorkBook)
                        releaseObject(objExcel)
                        End
                    End If

                End Try

            Next

            oConn.Close()
        Catch ex As Exception
            ' Covers failures outside the per-sheet loop, such as opening the connection. It uses
            ' the same shutdown path, and strTempSheet may still be unset at that point.
            If oConn.State = ConnectionState.Open Then
                oConn.Close()
            End If
            MessageBox.Show("Reading Excel sheet- " & strTempSheet & ". Error Description-" & ex.Message, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call KillProcess()
            releaseObject(objWorkBook)
            releaseObject(objExcel)
            End

        End Try

    End Sub


End Class
