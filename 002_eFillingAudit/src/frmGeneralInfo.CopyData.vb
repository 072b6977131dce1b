' Fills dsMain's XML tables from the Excel sheet data in dsExcel, following the mapping rows of
' the eFilingMaster table. It first retypes date columns and seeds a root row. It then takes each
' distinct parent name, splits that parent's mapping rows into repeat groups, and for each group
' makes rows either from constant ExcelValue entries or from one sheet line per detail row. Each
' new row is linked to its parent through UpdateParentTable and a link value written into the
' row's last column. The link value comes from a per-parent counter, CountRepRows, that advances
' once for each group that produced rows.
Imports System.Xml
Partial Public Class frmGeneralInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads dsDll, dsExcel, dvSheetName and strFormNo, and writes dsMain, strRootElement and
    ''' strRootElementId, showing progress on ProgressBar1 and lblStatus; any exception shows a
    ''' message and ends the application.
    ''' </summary>
    Private Sub CopyDataToDatatable()
        ' Assigning an object variable shares the DataSet rather than duplicating it, so dsDllCopy
        ' and dsDll read the same tables.
        dsDllCopy = dsDll
        Dim dv As DataView
        ' dv is reused with changing RowFilter and Sort throughout, so every index into it, such
        ' as dv(0) or dv(StartLoop + k), is relative to the current filtered, sorted view.
        dv = New DataView(dsDllCopy.Tables("eFilingMaster"))
        ' intRepeatSequence holds, for each repeat group of the current parent, how many
        ' consecutive mapping rows form that group; it is resized for every parent.
        Dim intRepeatSequence(0) As Integer
        Dim intElementCount As Integer = 0
        Dim drGenrated As DataRow
        Dim intDetailsCount As Integer
        Dim intStaticCount As Integer
        Dim intLastrow As Integer
        Dim intLastColumn As Integer
        Dim intColumns As Integer
        Dim strSplitData() As String
        Dim strSplitValues() As String
        Dim InfValidCol As Boolean
        Dim dvParentMapping As DataView
        Dim tblColCount As Integer
        Dim StartLoop As Integer
        Dim CountRepRows As Integer
        Dim blnRowHasValue As Boolean

        Try
            ' Date columns become String so the "yyyy-MM-dd" text built later can be stored; a
            ' DataColumn's DataType can only be changed while its table holds no data, so this
            ' comes before the root row and all copied rows are added.
            dv.RowFilter = "Validation = 'Date'"
            For i = 0 To dv.Count - 1
                dsMain.Tables(dv(i)("ParentName").ToString).Columns(dv(i)("ElementName").ToString).DataType = GetType(String)
            Next
            dv.RowFilter = ""

            ' The root table gets one row with id "0", and its table and id column names are kept
            ' in strRootElement and strRootElementId; rows of tables that carry that id column are
            ' later set to "0" to point at this row.
            drGenrated = dsMain.Tables(0).NewRow
            drGenrated(0) = "0"
            dsMain.Tables(0).Rows.Add(drGenrated)
            strRootElement = dsMain.Tables(0).TableName
            strRootElementId = dsMain.Tables(0).Columns(0).ColumnName
            ProgressBar1.Visible = True
            ' The value rises once per distinct parent, including skipped ones, so the bar ends
            ' exactly at Maximum.
            ProgressBar1.Maximum = dsDll.Tables("eFilingMasterDistinctParent").Rows.Count
            ProgressBar1.Value = 0
            lblStatus.Visible = True
            lblStatus.Text = "Copying Excel Data to XML"
            ' DoEvents lets the form paint the bar and status label before the long loop, which
            ' runs on the UI thread.
            Application.DoEvents()

            For i = 0 To dsDll.Tables("eFilingMasterDistinctParent").Rows.Count - 1
                ProgressBar1.Value = ProgressBar1.Value + 1
                lblStatus.Text = "Copying Excel Data : " & dsDll.Tables("eFilingMasterDistinctParent").Rows(i)("ParentName").ToString
                ' A parent table that already holds rows when its turn comes is skipped entirely.
                If dsMain.Tables(dsDll.Tables("eFilingMasterDistinctParent").Rows(i)("ParentName").ToString).Rows.Count = 0 Then
                    ' The run-length counting below works on consecutive rows, so the OrderNo
                    ' order decides which mapping rows form each group.
                    dv.RowFilter = "ParentName = '" & dsDll.Tables("eFilingMasterDistinctParent").Rows(i)("ParentName").ToString & "'"
                    dv.Sort = "OrderNo"
                    Dim intPrevSequence As Integer = 0
                    Dim RepSeq As Integer = 1
                    Dim intRepeatCount As Integer = -1
                    ' With no RepeatSequence on the first row the parent is one group: the array
                    ' stays empty, the k loop runs once and intElementCount later becomes
                    ' dv.Count.
                    If IsDBNull(dv(0)("RepeatSequence")) Then
                        intPrevSequence = 0
                        Array.Resize(intRepeatSequence, 0)
                        intRepeatCount = 0
                    Else
                        intPrevSequence = dv(0)("RepeatSequence").ToString
                        ' The array length is the last row's RepeatSequence, so the number of runs
                        ' found below must not exceed that value, or SetValue throws.
                        Array.Resize(intRepeatSequence, dv(dv.Count - 1)("RepeatSequence").ToString)
                        intRepeatCount = -1
                    End If

                    ' Records run lengths: RepeatSequence values 1,1,1,2,2 give an array of length
                    ' 2 holding 3 and 2, and intRepeatCount ends at 1, so the k loop handles two
                    ' groups. A first value of 0 skips this block and leaves intRepeatCount at -1,
                    ' so the parent gets no rows.
                    If intPrevSequence <> 0 Then
                        For j = 1 To dv.Count - 1
                            If intPrevSequence <> CInt(dv(j)("RepeatSequence")) Then
                                intRepeatCount = intRepeatCount + 1
                                intRepeatSequence.SetValue(RepSeq, intRepeatCount)
                                intPrevSequence = dv(j)("RepeatSequence")
                                RepSeq = 1
                            Else
                                RepSeq = RepSeq + 1
                            End If
                        Next
                        ' The last run has no following change to close it, so it is stored here.
                        intRepeatCount = intRepeatCount + 1
                        intRepeatSequence.SetValue(RepSeq, intRepeatCount)
                    End If

                    ' StartLoop + k is the view index of group k's first mapping row; StartLoop
                    ' grows by each previous group's length minus one because k itself adds one
                    ' per group. With lengths 3 and 2, group 1 starts at (3 - 1) + 1 = 3.
                    StartLoop = 0
                    ' CountRepRows numbers this parent's groups for parent linking and starts at 0
                    ' for each parent.
                    CountRepRows = 0

                    For k = 0 To intRepeatCount
                        If k > 0 Then
                            StartLoop = StartLoop + (intRepeatSequence(k - 1) - 1)
                            ' A group whose first row has Field2 "DontRepeatParent" restarts the
                            ' counter at 0, so its rows link as if it were the first group.
                            If Not IsDBNull(dv(StartLoop + k)("Field2")) Then
                                If dv(StartLoop + k)("Field2").ToString = "DontRepeatParent" Then
                                    CountRepRows = 0
                                End If
                            End If
                        End If
                        'INTDETAILSCOUNT
                        If IsDBNull(dv(StartLoop + k)("IsRepeat")) Then
                            ' Without repeat groups a single row is made; otherwise
                            ' intDetailsCount is the last l value, so the row loop runs
                            ' intDetailsCount + 1 times.
                            If intRepeatSequence.Length = 0 Then
                                intDetailsCount = 0
                            Else
                                ' The default range is the sheet's row count minus 4; a LastRow in
                                ' the sheet info overrides it as LastRow - 1, so LastRow 10 gives
                                ' l from 0 to 9.
                                intDetailsCount = dsExcel.Tables(dv(StartLoop + k)("SheetName").ToString).Rows.Count - 4
                                dvSheetName.RowFilter = "SheetName = '" & dv(StartLoop + k)("SheetName").ToString & "'"
                                If IsDBNull(dvSheetName(0)("LastRow")) = False Then
                                    intLastrow = Val(dvSheetName(0)("LastRow"))
                                    intDetailsCount = intLastrow - 1
                                End If
                                dvSheetName.RowFilter = ""

                                ' A negative count means the loop below makes no rows; the
                                ' decrement cancels the increment after the loop, so the counter
                                ' does not advance for this group.
                                If intDetailsCount < 0 Then
                                    CountRepRows = CountRepRows - 1
                                End If
                            End If
                        Else
                            ' Groups with IsRepeat set make a single row.
                            intDetailsCount = 0
                        End If

                        For l = 0 To intDetailsCount
                            ' For detail groups the sheet row read is Startrow - 2 + l, so with
                            ' Startrow 5 the first pass reads Rows(3).
                            If UCase(dv(StartLoop + k)("Row").ToString) = "DETAILS" Then
                                ' A row whose first cell is blank or "(Select)" is kept only if
                                ' some cell before LastColumn holds another value. A fully blank
                                ' row ends this group's reading, and at l = 0 the counter is held
                                ' back as above.
                                If dsExcel.Tables(dv(StartLoop + k)("SheetName").ToString).Rows(l + CInt(dv(StartLoop + k)("Startrow").ToString) - 2)(0).ToString = "" _
                                Or dsExcel.Tables(dv(StartLoop + k)("SheetName").ToString).Rows(l + CInt(dv(StartLoop + k)("Startrow").ToString) - 2)(0).ToString = "(Select)" Then

                                    dvSheetName.RowFilter = "SheetName = '" & dv(StartLoop + k)("SheetName").ToString & "'"
                                    intColumns = dvSheetName(0)("Columns")
                                    intLastColumn = dvSheetName(0)("LastColumn")
                                    dvSheetName.RowFilter = ""
                                    blnRowHasValue = False
                                    For tblColCount = 0 To intLastColumn - 1
                                        If dsExcel.Tables(dv(StartLoop + k)("SheetName").ToString).Rows(l + CInt(dv(StartLoop + k)("Startrow").ToString) - 2)(tblColCount).ToString <> "" And _
                                            dsExcel.Tables(dv(StartLoop + k)("SheetName").ToString).Rows(l + CInt(dv(StartLoop + k)("Startrow").ToString) - 2)(tblColCount).ToString <> "(Select)" Then
                                            blnRowHasValue = True
                                            Exit For
                                        End If
                                    Next

                                    If blnRowHasValue = False Then
                                        If l = 0 Then
                                            CountRepRows = CountRepRows - 1
                                        End If
                                        Exit For
                                    End If

                                End If
                            End If

                            ' intElementCount is how many mapping rows make up this group; further
                            ' down it is also used to detect columns the mapping leaves unfilled.
                            If intRepeatSequence.Length = 0 Then
                                intElementCount = dv.Count
                            Else
                                intElementCount = intRepeatSequence(k)
                            End If

                            ' Non-detail groups copy fixed ExcelValue entries and make a row only
                            ' when some non-STATIC entry holds a value other than blank or
                            ' "(Select)", or when every entry is STATIC.
                            If Not UCase(dv(StartLoop + k)("Row").ToString) = "DETAILS" Then
                                intStaticCount = 0
                                InfValidCol = False
                                For j = 0 To intElementCount - 1
                                    Dim rCounter As Integer = j + StartLoop + k
                                    If UCase(dv(rCounter)("Row").ToString) = "STATIC" Then
                                        intStaticCount = intStaticCount + 1
                                    ElseIf Not UCase(dv(rCounter)("Row").ToString) = "DETAILS" Then
                                        If Not IsDBNull(dv(rCounter)("ExcelValue")) Then
                                            If dv(rCounter)("ExcelValue").ToString <> "" And dv(rCounter)("ExcelValue").ToString <> "(Select)" Then
                                                InfValidCol = True
                                                Exit For
                                            End If
                                        End If
                                    End If
                                Next

                                If intStaticCount = intElementCount Then
                                    InfValidCol = True
                                End If

                                If InfValidCol = False Then
                                    If l = 0 Then
                                        CountRepRows = CountRepRows - 1
                                    End If
                                    Exit For
                                End If
                            End If

                            ' Each pass builds one new row, whose target columns are named by each
                            ' mapping row's ElementName.
                            drGenrated = dsMain.Tables(dsDll.Tables("eFilingMasterDistinctParent").Rows(i)("ParentName").ToString).NewRow
                            For j = 0 To intElementCount - 1
                                Dim rCount As Integer = j + StartLoop + k
                                If Not UCase(dv(rCount)("Row").ToString) = "DETAILS" Then

                                    ' Values that IsDate rejects are skipped, leaving the element
                                    ' unset rather than storing unconvertible text.
                                    If UCase(dv(rCount)("Validation").ToString) = "DATE" Then
                                        If IsDate(dv(rCount)("ExcelValue")) Then
                                            drGenrated.Item(dv(rCount)("ElementName")) = Format(Convert.ToDateTime(dv(rCount)("ExcelValue")), "yyyy-MM-dd")
                                        End If
                                    Else
                                        drGenrated.Item(dv(rCount)("ElementName")) = dv(rCount)("ExcelValue")
                                    End If

                                Else
                                    ' Detail entries read the sheet cell at Col - 1 because Col is
                                    ' 1-based; a Col of "STATIC" takes the constant ExcelValue
                                    ' instead.
                                    If Not UCase(dv(rCount)("Col").ToString) = "STATIC" Then
                                        ' SplitData has the form "separator~index". With "/~0" and
                                        ' cell "12/AB", the element receives "12". If the cell lacks
                                        ' the separator, the element is left unset.
                                        If InStr(dv(rCount)("SplitData").ToString, "~", CompareMethod.Text) > 0 Then
                                            strSplitData = dv(rCount)("SplitData").ToString.Split("~"c)
                                            strSplitValues = dsExcel.Tables(dv(rCount)("SheetName").ToString).Rows(CInt(dv(rCount)("StartRow")) - 2 + l)(CInt(dv(rCount)("Col")) - 1).Split(strSplitData(0))
                                            If strSplitValues.Length > 1 Then drGenrated.Item(dv(rCount)("ElementName")) = strSplitValues(Val(strSplitData(1)))
                                        Else
                                            ' Same date handling as for fixed entries, applied to
                                            ' the sheet cell.
                                            If UCase(dv(rCount)("Validation").ToString) = "DATE" Then
                                                If IsDate(dsExcel.Tables(dv(rCount)("SheetName").ToString).Rows(CInt(dv(rCount)("StartRow")) - 2 + l)(CInt(dv(rCount)("Col")) - 1)) Then
                                                    drGenrated.Item(dv(rCount)("ElementName")) = Format(Convert.ToDateTime(dsExcel.Tables(dv(rCount)("SheetName").ToString).Rows(CInt(dv(rCount)("StartRow")) - 2 + l)(CInt(dv(rCount)("Col")) - 1)), "yyyy-MM-dd")
                                                End If
                                            Else
                                                drGenrated.Item(dv(rCount)("ElementName")) = dsExcel.Tables(dv(rCount)("SheetName").ToString).Rows(CInt(dv(rCount)("StartRow")) - 2 + l)(CInt(dv(rCount)("Col")) - 1)
                                            End If

                                        End If

                                    Else
                                        drGenrated.Item(dv(rCount)("ElementName")) = dv(rCount)("ExcelValue")
                                    End If
                                End If
                            Next
                            'InsertData

                            If drGenrated.Table.Columns.Contains(strRootElementId) = True Then
                                ' The root id column and a ParentName_Id column are added to
                                ' intElementCount, so the comparison below sees only columns the
                                ' mapping does not fill.
                                drGenrated(strRootElementId) = "0"
                                intElementCount = intElementCount + 1
                            End If

                            If drGenrated.Table.Columns.Contains(dsDll.Tables("eFilingMasterDistinctParent").Rows(i)("ParentName").ToString & "_Id") = True Then
                                intElementCount = intElementCount + 1
                            End If

                            ' Leftover columns mean the row needs parent linking. The first
                            ' UpdateParentTable call gets True for "EX1" parents or for groups
                            ' after the first; each returned name is passed back with False until
                            ' an empty name ends the chain.
                            If drGenrated.Table.Columns.Count > intElementCount Then
                                Dim StrParentName As String
                                StrParentName = dsDll.Tables("eFilingMasterDistinctParent").Rows(i)("ParentName").ToString
                                If UCase(dv(0)("Field1").ToString) = "EX1" Then
                                    InfValidCol = True
                                Else
                                    InfValidCol = False
                                End If
                                If k > 0 Then
                                    InfValidCol = True
                                End If

                                Do Until StrParentName = ""
                                    If UCase(dv(0)("Field1").ToString) = "EX1" Then
                                        ' For "EX1" parents the index passed is this table's
                                        ' current row count, which is the position the new row
                                        ' will take; otherwise it is the group counter.
                                        StrParentName = UpdateParentTable(StrParentName, InfValidCol, dsMain.Tables(dsDll.Tables("eFilingMasterDistinctParent").Rows(i)("ParentName").ToString).Rows.Count)
                                        InfValidCol = False
                                    Else
                                        StrParentName = UpdateParentTable(StrParentName, InfValidCol, CountRepRows)
                                        InfValidCol = False
                                    End If
                                Loop

                                ' Unless the last column is the root id, it receives the link
                                ' value: the row count for "EX" or "EX1" groups, CountRepRows for
                                ' others, and 0 when ParentMapping lists no parent for this table.
                                ' With two groups that both produce rows, the first group's rows
                                ' get 0 and the second's get 1.
                                If Not drGenrated.Table.Columns(drGenrated.Table.Columns.Count - 1).ColumnName = strRootElementId Then
                                    dvParentMapping = New DataView(dsDllCopy.Tables("ParentMapping"))
                                    dvParentMapping.RowFilter = "ChildName = '" & dsDll.Tables("eFilingMasterDistinctParent").Rows(i)("ParentName").ToString & "'"
                                    If dvParentMapping.Count > 0 Then
                                        If UCase(dv(StartLoop + k)("Field1").ToString) = "EX" Or UCase(dv(StartLoop + k)("Field1").ToString) = "EX1" Then
                                            drGenrated(drGenrated.Table.Columns.Count - 1) = dsMain.Tables(dsDll.Tables("eFilingMasterDistinctParent").Rows(i)("ParentName").ToString).Rows.Count
                                        Else
                                            drGenrated(drGenrated.Table.Columns.Count - 1) = CountRepRows
                                        End If
                                    Else
                                        drGenrated(drGenrated.Table.Columns.Count - 1) = 0
                                    End If
                                End If
                            End If
                            dsMain.Tables(dsDll.Tables("eFilingMasterDistinctParent").Rows(i)("ParentName").ToString).Rows.Add(drGenrated)
                        Next
                        ' The counter advances once per group, after all its rows, so every row of
                        ' a group shares one link value.
                        CountRepRows = CountRepRows + 1
                    Next

                    dv.RowFilter = ""
                End If
            Next


            ProgressBar1.Visible = False
            lblStatus.Text = ""
            lblStatus.Visible = False

            ' Only these two form numbers get the extra ManupulateDepSheet pass, which runs after
            ' all tables are filled.
            If strFormNo = "3CA-3CD" Or strFormNo = "3CB-3CD" Then
                ManupulateDepSheet()
            End If

        Catch ex As Exception
            ' End terminates the application right after the message, so no caller continues with
            ' partly copied tables.
            MessageBox.Show("Copying Data :-" & ex.Message, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        End Try
    End Sub

End Class
