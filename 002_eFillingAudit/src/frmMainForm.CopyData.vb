' Fills the per-parent tables of dsMain from the loaded Excel sheets (dsExcel) and the element
' mapping in eFilingMaster, one parent at a time. For each parent, the mapping rows are sorted by
' OrderNo and split into groups of consecutive equal RepeatSequence values. Each group builds one
' or more rows, with detail groups reading one sheet row per pass until a blank row. After a row
' is filled, UpdateParentTable is called so the parent tables gain matching rows, and a link
' column records the index of this child row. The method needs dsDll, dsMain, dsExcel,
' dvSheetName, cmbAY and strFormNo to be set beforehand, and any exception shows a message and
' ends the application.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Xml

Partial Public Class frmMainForm
    Inherits System.Windows.Forms.Form

    Private Sub CopyDataToDatatable()
        Dim row As DataRow
        Dim arr() As Integer
        ' dsDllCopy is given the same DataSet reference, so the ParentMapping table read through
        ' it later is the one in dsDll.
        dsDllCopy = dsDll
        ' Making all element string. Otherwise data is reflected odd.
        Dim dvMaster = New DataView(dsDllCopy.Tables("eFilingMaster"))

        ' arr holds the length of each RepeatSequence run for the current parent; when it is
        ' empty, the parent has no groups.
        ReDim arr(0)

        ' m is the last 0-based row offset to read for a group, k is the group index, m1 first
        ' takes LastRow and is then reused as the row loop counter, and b is the number of
        ' elements in the group.
        Dim m, k, m1 As Integer
        Dim b As Integer = 0
        Try
            dvMaster.RowFilter = "Validation = 'Date'"
            For i = 0 To dvMaster.Count - 1
                ' Date elements become String columns so the "yyyy-MM-dd" text assigned further
                ' down is stored as it is.
                dsMain.Tables(dvMaster(i)("ParentName").ToString).Columns(dvMaster(i)("ElementName").ToString).DataType = GetType(System.String)
            Next
            dvMaster.RowFilter = ""

            ' Seeds the root table with a single row whose first column is "0"; child rows set
            ' their root _Id column to "0" to point at it.
            row = dsMain.Tables(0).NewRow()
            row.Item(0) = "0"
            dsMain.Tables(0).Rows.Add(row)

            strRootElement = dsMain.Tables(0).TableName
            ' For example, a root table named "Form" gives the link column name "Form_Id".
            strRootElementId = strRootElement & "_Id"

            ProgressBar1.Visible = True
            ' The bar advances one step per distinct parent in the loop below.
            ProgressBar1.Maximum = dsDll.Tables("eFilingMasterDistinctParent").Rows.Count
            ProgressBar1.Value = 0
            lblStatus.Visible = True
            lblStatus.Text = "Copying Excel Data to XML"
            Application.DoEvents()

            For i = 0 To dsDll.Tables("eFilingMasterDistinctParent").Rows.Count - 1
                ProgressBar1.Value += 1
                lblStatus.Text = "Copying Excel Data : " & dsDll.Tables("eFilingMasterDistinctParent").Rows(i)("ParentName").ToString
                ' Only parents whose table is still empty are built here; a parent that already
                ' has rows either takes the ElseIf branch or is left as it is.
                If dsMain.Tables(dsDll.Tables("eFilingMasterDistinctParent").Rows(i)("ParentName").ToString).Rows.Count = 0 Then
                    dvMaster.RowFilter = "ParentName = '" & dsDll.Tables("eFilingMasterDistinctParent").Rows(i)("ParentName").ToString & "'"
                    dvMaster.Sort = "OrderNo"
                    Dim inc As Integer = 0
                    Dim RptSequence As Integer = 1
                    Dim RptSequenceCount As Integer = -1

                    ' A null RepeatSequence on the first element makes the whole parent a single
                    ' group, so the k loop runs only for k = 0.
                    If IsDBNull(dvMaster(0)("RepeatSequence")) Then
                        inc = 0
                        Array.Resize(arr, 0)
                        RptSequenceCount = 0
                    Else
                        inc = dvMaster(0)("RepeatSequence").ToString
                        ' arr gets one slot per RepeatSequence value, sized from the last value by
                        ' OrderNo, so that value must be at least the number of runs.
                        Array.Resize(arr, dvMaster(dvMaster.Count - 1)("RepeatSequence").ToString)
                        RptSequenceCount = -1
                    End If

                    If inc <> 0 Then
                        ' For the values 1,1,1,2,2, rows 1 and 2 match, row 3 stores arr(0)=3, and
                        ' after the loop arr(1)=2 with RptSequenceCount=1.
                        For j = 1 To dvMaster.Count - 1
                            If inc <> CInt(dvMaster(j)("RepeatSequence")) Then
                                RptSequenceCount += 1
                                arr.SetValue(RptSequence, RptSequenceCount)
                                inc = dvMaster(j)("RepeatSequence")
                                RptSequence = 1
                            Else
                                RptSequence = RptSequence + 1
                            End If
                        Next

                        RptSequenceCount += 1
                        arr.SetValue(RptSequence, RptSequenceCount)
                    End If


                    Dim counter As Integer = 0
                    Dim shtNotFound As Integer = 0

                    For k = 0 To RptSequenceCount
                        If k > 0 Then
                            ' Code to make counter proper for repeatsequence.
                            counter = counter + (arr(k - 1) - 1)
                            ' counter + k is the sum of the earlier group lengths, which is the
                            ' index of this group's first element. With arr {3,2}, at k=1 counter
                            ' is 2 and the group starts at 3.
                            If Not IsDBNull(dvMaster(counter + k)("Field2")) Then
                                If dvMaster(counter + k)("Field2").ToString = "DontRepeatParent" Then
                                    ' A group marked DontRepeatParent restarts the shtNotFound
                                    ' numbering from 0.
                                    shtNotFound = 0
                                End If
                            End If
                        End If

                        ' Only groups without IsRepeat read several sheet rows, and only when
                        ' groups exist; every other group makes a single pass.
                        If IsDBNull(dvMaster(counter + k)("IsRepeat")) Then
                            If arr.Length = 0 Then
                                m = 0
                            Else
                                ' The default count is the sheet's row count less 4; a sheet with
                                ' 10 rows gives m=6, which means 7 passes.
                                m = dsExcel.Tables(dvMaster(counter + k)("SheetName").ToString).Rows.Count - 4
                                dvSheetName.RowFilter = "SheetName = '" & dvMaster(counter + k)("SheetName").ToString & "'"
                                If Not IsDBNull(dvSheetName(0)("LastRow")) Then
                                    ' LastRow, when set for the sheet, replaces the row count
                                    ' taken from the sheet; m is the last row's 0-based offset.
                                    m1 = Val(dvSheetName(0)("LastRow"))
                                    m = m1 - 1
                                End If
                                dvSheetName.RowFilter = ""
                                ' A negative m means the row loop will not run, and this decrement
                                ' cancels the += 1 after the loop, so shtNotFound does not move.
                                If m < 0 Then
                                    shtNotFound -= 1
                                End If
                            End If
                        Else
                            m = 0
                        End If

                        ' Each pass adds at most one row, and the first row found blank ends the
                        ' group, so no rows after it are read.
                        For m1 = 0 To m
                            ' Whether the group is a detail group is decided by its first element
                            ' only.
                            If UCase(dvMaster(counter + k)("Row").ToString) = "DETAILS" Then
                                dvSheetName.RowFilter = "SheetName = '" & dvMaster(counter + k)("SheetName").ToString & "'"
                                Dim intColumns As Integer = dvSheetName(0)("Columns")
                                Dim intLastColumn As Integer = dvSheetName(0)("LastColumn")
                                Dim intStartColumn As Integer = dvSheetName(0)("StartCol")
                                dvSheetName.RowFilter = ""
                                ' The sheet row number and the DataTable index differ by 2, and
                                ' StartCol is 1-based. With StartRow 5, StartCol 2 and m1 0, this
                                ' reads row index 3, column 1. A blank or "(Select)" first cell
                                ' triggers a scan of the whole row.
                                If dsExcel.Tables(dvMaster(counter + k)("SheetName").ToString).Rows.Item(m1 + CInt(dvMaster(counter + k)("Startrow").ToString) - 2).Item(intStartColumn - 1).ToString = "" Or dsExcel.Tables(dvMaster(counter + k)("SheetName").ToString).Rows.Item(m1 + CInt(dvMaster(counter + k)("Startrow").ToString) - 2).Item(intStartColumn - 1).ToString = "(Select)" Then
                                    Dim blnBlank As Boolean = False
                                    For s = intStartColumn - 1 To intLastColumn - 1
                                        If dsExcel.Tables(dvMaster(counter + k)("SheetName").ToString).Rows.Item(m1 + CInt(dvMaster(counter + k)("Startrow").ToString) - 2).Item(s).ToString <> "" And dsExcel.Tables(dvMaster(counter + k)("SheetName").ToString).Rows.Item(m1 + CInt(dvMaster(counter + k)("Startrow").ToString) - 2).Item(s).ToString <> "(Select)" Then
                                            blnBlank = True
                                            Exit For
                                        End If
                                    Next
                                    ' When every cell from StartCol to LastColumn is blank or
                                    ' "(Select)", reading stops. On the first pass the group
                                    ' counts as not found.
                                    If blnBlank = False Then
                                        If m1 = 0 Then shtNotFound -= 1
                                        Exit For
                                    End If
                                End If

                            End If
                            Dim intTempRow As Integer
                            Dim intBlankRow As Integer
                            Dim blnHasValue As Boolean

                            If arr.Length = 0 Then
                                ' Without groups, the single group spans every mapping row of the
                                ' parent.
                                b = dvMaster.Count
                            Else
                                b = arr(k)
                            End If

                            ' Non-detail groups are added only if some element that is neither
                            ' STATIC nor DETAILS has an ExcelValue other than blank or "(Select)".
                            If UCase(dvMaster(counter + k)("Row").ToString) <> "DETAILS" Then
                                intBlankRow = 0
                                blnHasValue = False
                                For j = 0 To b - 1
                                    intTempRow = j + counter + k
                                    If UCase(dvMaster(intTempRow)("Row").ToString) = "STATIC" Then
                                        intBlankRow = intBlankRow + 1
                                    ElseIf UCase(dvMaster(intTempRow)("Row").ToString) <> "DETAILS" Then
                                        If Not IsDBNull(dvMaster(intTempRow)("ExcelValue")) Then
                                            If dvMaster(intTempRow)("ExcelValue").ToString <> "" And dvMaster(intTempRow)("ExcelValue").ToString <> "(Select)" Then
                                                blnHasValue = True
                                                Exit For
                                            End If
                                        End If
                                    End If
                                Next
                                ' A group made only of STATIC elements is always added.
                                If intBlankRow = b Then blnHasValue = True

                                If blnHasValue = False Then
                                    If m1 = 0 Then shtNotFound -= 1
                                    Exit For
                                End If
                            End If

                            row = dsMain.Tables(dsDll.Tables("eFilingMasterDistinctParent").Rows(i)("ParentName").ToString).NewRow
                            For j = 0 To b - 1
                                Dim intTempRow1 As Integer
                                intTempRow1 = j + counter + k

                                If UCase(dvMaster(intTempRow1)("Row").ToString) <> "DETAILS" Then
                                    If UCase(dvMaster(intTempRow1)("Validation").ToString) = "DATE" Then
                                        ' A value that does not parse as a date leaves the column
                                        ' unset.
                                        If IsDate(dvMaster(intTempRow1)("ExcelValue")) Then
                                            row.Item(dvMaster(intTempRow1)("ElementName")) = Format(Convert.ToDateTime(dvMaster(intTempRow1)("ExcelValue")), "yyyy-MM-dd")
                                        End If
                                    ElseIf dvMaster(intTempRow1)("Enum").ToString = "" Then
                                        row.Item(dvMaster(intTempRow1)("ElementName")) = dvMaster(intTempRow1)("ExcelValue")
                                    ElseIf dvMaster(intTempRow1)("ExcelValue").ToString <> "(Select)" Then
                                        row.Item(dvMaster(intTempRow1)("ElementName")) = dvMaster(intTempRow1)("ExcelValue")
                                    End If
                                ElseIf UCase(dvMaster(intTempRow1)("Col").ToString) <> "STATIC" Then
                                    Dim SplitText() As String
                                    Dim SplitVal() As String
                                    ' SplitData holds a separator and a piece index joined by "~".
                                    ' For example, "-~1" turns the cell "A-B" into "B"; a cell
                                    ' without the separator leaves the column unset.
                                    If InStr(dvMaster(intTempRow1)("SplitData").ToString, "~", CompareMethod.Text) > 0 Then
                                        SplitText = dvMaster(intTempRow1)("SplitData").ToString.Split("~")
                                        If InStr(dsExcel.Tables(dvMaster(intTempRow1)("SheetName").ToString).Rows.Item(CInt(dvMaster(intTempRow1)("StartRow")) - 2 + m1).Item((CInt(dvMaster(intTempRow1)("Col")) - 1)).ToString, SplitText(0), CompareMethod.Text) > 0 Then
                                            SplitVal = dsExcel.Tables(dvMaster(intTempRow1)("SheetName").ToString).Rows.Item(CInt(dvMaster(intTempRow1)("StartRow")) - 2 + m1).Item((CInt(dvMaster(intTempRow1)("Col")) - 1)).Split(SplitText(0))
                                            row.Item(dvMaster(intTempRow1)("ElementName")) = SplitVal(Val(SplitText(1)))
                                        End If
                                    ElseIf UCase(dvMaster(intTempRow1)("Validation").ToString) = "DATE" Then
                                        If IsDate(dsExcel.Tables(dvMaster(intTempRow1)("SheetName").ToString).Rows.Item(CInt(dvMaster(intTempRow1)("StartRow")) - 2 + m1).Item((CInt(dvMaster(intTempRow1)("Col")) - 1))) Then
                                            row.Item(dvMaster(intTempRow1)("ElementName")) = Format(Convert.ToDateTime(dsExcel.Tables(dvMaster(intTempRow1)("SheetName").ToString).Rows.Item(CInt(dvMaster(intTempRow1)("StartRow")) - 2 + m1).Item((CInt(dvMaster(intTempRow1)("Col")) - 1))), "yyyy-MM-dd")
                                        End If
                                    ElseIf dvMaster(intTempRow1)("Enum").ToString = "" Then
                                        row.Item(dvMaster(intTempRow1)("ElementName")) = dsExcel.Tables(dvMaster(intTempRow1)("SheetName").ToString).Rows.Item(CInt(dvMaster(intTempRow1)("StartRow")) - 2 + m1).Item((CInt(dvMaster(intTempRow1)("Col")) - 1))
                                    ElseIf dsExcel.Tables(dvMaster(intTempRow1)("SheetName").ToString).Rows.Item(CInt(dvMaster(intTempRow1)("StartRow")) - 2 + m1).Item((CInt(dvMaster(intTempRow1)("Col")) - 1)).ToString <> "(Select)" Then
                                        row.Item(dvMaster(intTempRow1)("ElementName")) = dsExcel.Tables(dvMaster(intTempRow1)("SheetName").ToString).Rows.Item(CInt(dvMaster(intTempRow1)("StartRow")) - 2 + m1).Item((CInt(dvMaster(intTempRow1)("Col")) - 1))
                                    End If
                                Else
                                    ' A DETAILS element with a STATIC column takes its fixed
                                    ' ExcelValue instead of a sheet cell.
                                    row.Item(dvMaster(intTempRow1)("ElementName")) = dvMaster(intTempRow1)("ExcelValue")
                                End If

                            Next

                            ' b now counts the mapped elements plus any _Id columns, so columns
                            ' beyond b are link columns to parent tables.
                            If row.Table.Columns.Contains(strRootElementId) Then
                                row.Item(strRootElementId) = "0"
                                b = b + 1
                            End If


                            If row.Table.Columns.Contains(dsDll.Tables("eFilingMasterDistinctParent").Rows(i)("ParentName").ToString & "_Id") Then
                                b = b + 1
                            End If

                            If row.Table.Columns.Count > b Then
                                Dim strParentName As String
                                Dim blnCol As Boolean
                                strParentName = dsDll.Tables("eFilingMasterDistinctParent").Rows(i)("ParentName").ToString
                                ' EX1 makes the first UpdateParentTable call pass true; for later
                                ' groups (k > 0) it is true anyway.
                                If UCase(dvMaster(0)("Field1").ToString) = "EX1" Then
                                    blnCol = True
                                Else
                                    blnCol = False
                                End If

                                If k > 0 Then
                                    blnCol = True
                                End If

                                ' UpdateParentTable returns the next parent name to process, and
                                ' the loop climbs until it returns an empty string. Only the first
                                ' call can get blnCol = True.
                                While strParentName <> ""
                                    If UCase(dvMaster(0)("Field1").ToString) = "EX1" Then
                                        ' For EX1 parents, the current row count of this table is
                                        ' passed instead of shtNotFound.
                                        strParentName = UpdateParentTable(strParentName, blnCol, dsMain.Tables(dsDll.Tables("eFilingMasterDistinctParent").Rows(i)("ParentName").ToString).Rows.Count)
                                        blnCol = False
                                    Else
                                        strParentName = UpdateParentTable(strParentName, blnCol, shtNotFound)
                                        blnCol = False
                                    End If

                                End While

                                ' The last column is treated as the link to the parent row unless
                                ' it is the root _Id column.
                                If row.Table.Columns(row.Table.Columns.Count - 1).ColumnName <> strRootElementId Then
                                    Dim dvParentMapping As New DataView(dsDllCopy.Tables("ParentMapping"))
                                    dvParentMapping.RowFilter = "ChildName = '" & dsDll.Tables("eFilingMasterDistinctParent").Rows(i)("ParentName").ToString & "'"
                                    If dvParentMapping.Count > 0 Then
                                        If UCase(dvMaster(counter + k)("Field1").ToString) = "EX" Or UCase(dvMaster(counter + k)("Field1").ToString) = "EX1" Then
                                            ' EX and EX1 elements link by this table's current row
                                            ' count, which is the index the new row will take.
                                            ' Other elements use the group counter shtNotFound,
                                            ' and a parent with no mapping links to 0.
                                            row.Item(row.Table.Columns.Count - 1) = dsMain.Tables(dsDll.Tables("eFilingMasterDistinctParent").Rows(i)("ParentName").ToString).Rows.Count
                                        Else
                                            row.Item(row.Table.Columns.Count - 1) = shtNotFound
                                        End If
                                    Else
                                        row.Item(row.Table.Columns.Count - 1) = 0
                                    End If
                                End If
                            End If

                            ' The row is added only after the parent tables have been updated, so
                            ' the row count used above excludes it.
                            dsMain.Tables(dsDll.Tables("eFilingMasterDistinctParent").Rows(i)("ParentName").ToString).Rows.Add(row)
                        Next
                        ' Each group moves the counter on by one; the decrements made for empty
                        ' groups cancel this, so it counts the groups that produced rows.
                        shtNotFound += 1
                    Next
                    dvMaster.RowFilter = ""
                ElseIf Val(Mid(cmbAY.Text, 1, 4)) >= 2014 And (strFormNo = "3CA-3CD" And dsDll.Tables("eFilingMasterDistinctParent").Rows(i)("ParentName").ToString = "F3CA" Or strFormNo = "3CB-3CD" And dsDll.Tables("eFilingMasterDistinctParent").Rows(i)("ParentName").ToString = "F3CB") Then
                    dvMaster.RowFilter = "ParentName = '" & dsDll.Tables("eFilingMasterDistinctParent").Rows(i)("ParentName").ToString & "'"
                    dvMaster.Sort = "OrderNo"
                    For intRow As Integer = 0 To dvMaster.Count - 1
                        ' In this branch Row holds a sheet row number, and the value overwrites
                        ' row 0 of the existing table with the same offset of 2 and a 1-based
                        ' column.
                        dsMain.Tables(dvMaster(intRow)("ParentName").ToString).Rows(0).Item(dvMaster(intRow)("ElementName")) = dsExcel.Tables(dvMaster(intRow)("SheetName").ToString).Rows.Item(CInt(dvMaster(intRow)("Row")) - 2).Item(CInt(dvMaster(intRow)("Col")) - 1)
                    Next
                End If
            Next

            ProgressBar1.Visible = False
            lblStatus.Text = ""
            lblStatus.Visible = False


            If strFormNo = "3CA-3CD" Or strFormNo = "3CB-3CD" Then
                ' ManupulateDepSheet runs only after every parent table has been filled.
                ManupulateDepSheet()
            End If
        Catch ex As Exception
            ' After the message, End stops the whole application, so no partial result is used.
            MessageBox.Show("Copying Data :-" & ex.Message, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        End Try
    End Sub


End Class
