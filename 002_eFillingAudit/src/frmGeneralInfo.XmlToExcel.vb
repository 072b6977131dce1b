' Copies the tables already loaded into dsMain into mapped cells of an Excel workbook opened
' through COM. The cell layout comes from an OLE DB source (eFilingMaster, DuplicateElement,
' ParentMapping, Enum) read into dsDll. The first pass writes single values at a fixed Row and Col
' for each parent table. The second pass writes repeated groups downward from a StartRow, choosing
' the rows of each group by parent id, by Static selector rows or by form-specific filters. Each
' sheet is unprotected when entered and protected when left. The method ends by saving the
' workbook and calling KillProcess, or, on any error, by calling KillProcess and ending the
' application.
Imports System.Data.OleDb
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class frmGeneralInfo
    Inherits System.Windows.Forms.Form

#Region "XMLtoExcel"
    ''' <summary>
    ''' Needs dsMain filled with the data tables and conn able to reach the mapping tables. It reads
    ''' the shared fields strNewExcelPath, strWSheetPwd and strFormNo, and sets objExcel and
    ''' objWorkBook. Both dsMain and dsDll are disposed before it returns, so it can run only once
    ''' per load.
    ''' </summary>
    Private Sub XMLtoExcel()
        Dim objCellRange As Object
        Dim objWorkSheet As Object
        Dim iCellRows, iCellColumn As Integer
        Dim iCellCol As Integer
        Dim k As Integer
        Dim strEXParentName As String
        Dim m As Integer
        Dim strJoinColumn As String
        Dim blnShowData As Boolean
        Dim blnSheetFirst As Boolean
        Dim strStaticValue As String
        Dim strStaticElement As String
        Dim dvParentMapping As DataView
        Dim iEXRow As Integer
        Dim strActualColumnName As String
        Dim strForeignName As String
        Dim icount As Integer
        Dim intCount As Integer
        Dim intWChildCount As Integer
        Dim intMin As Integer
        Dim iMax As Integer
        ' Keyed by variable parent name, with the row count used for that parent as the value. Add
        ' throws on a duplicate key, but each name comes from a Group by ParentName list, so each
        ' is added at most once.
        Dim hshRowCount As Hashtable

        hshRowCount = New Hashtable

        ' StoreExcelProcess runs before the Excel instance is created and GetExcelProcess runs
        ' after it, so this order must be kept.
        StoreExcelProcess()

        objExcel = CreateObject("Excel.Application")

        GetExcelProcess()

        Try

            Dim objParentMapping As OleDbDataAdapter
            Dim intRecord As Integer

            Dim dvFixed As DataView
            Dim dvVariable As DataView
            Dim dvDupElement As DataView
            Dim dvEnum As DataView

            ' Opened with UpdateLinks False and ReadOnly False, so the Save at the end writes back
            ' to strNewExcelPath.
            objWorkBook = objExcel.Workbooks.Open(strNewExcelPath, False, False)

            ' Fixed mapping: every master row whose Row is not 'Details', in OrderNo order. It
            ' includes the 'Static' rows, which act as selectors rather than cells.
            objParentMapping = New OleDbDataAdapter("Select * from eFilingMaster where Row <> 'Details'  order by OrderNo", conn)
            objParentMapping.Fill(dsDll, "eFTAFixed")
            dvFixed = New DataView(dsDll.Tables("eFTAFixed"))
            objParentMapping.Dispose()

            ' One row per fixed parent, ordered by its highest OrderNo. This sets the order in
            ' which parents are processed and the maximum of the progress bar.
            objParentMapping = New OleDbDataAdapter("Select  ParentName, Max(OrderNo)  from eFilingMaster where Row <> 'Details'  Group by ParentName  Order by Max(OrderNo)", conn)
            objParentMapping.Fill(dsDll, "eFTAFixedDistinctParent")
            objParentMapping.Dispose()

            ' Variable mapping: only the 'Details' rows, which describe repeated rows written from
            ' a StartRow.
            objParentMapping = New OleDbDataAdapter("Select * from eFilingMaster where Row = 'Details' order by OrderNo", conn)
            objParentMapping.Fill(dsDll, "eFTAVariable")
            dvVariable = New DataView(dsDll.Tables("eFTAVariable"))
            objParentMapping.Dispose()

            objParentMapping = New OleDbDataAdapter("Select  ParentName, Max(OrderNo)  from eFilingMaster where Row = 'Details'  Group by ParentName  Order by Max(OrderNo)", conn)
            objParentMapping.Fill(dsDll, "eFTAVariableDistinctParent")
            objParentMapping.Dispose()

            ' Maps DummyElement to ActualElement. Both are looked up as "something:name", and only
            ' the text after the first colon is kept as the real table or column name.
            objParentMapping = New OleDbDataAdapter("Select * from DuplicateElement", conn)
            objParentMapping.Fill(dsDll, "DuplicateElement")
            objParentMapping.Dispose()

            dvDupElement = New DataView(dsDll.Tables("DuplicateElement"))

            ' ParentMapping links a ChildName to its ParentName, and the parent's name plus "_Id"
            ' is the column used to join the child rows.
            objParentMapping = New OleDbDataAdapter("Select * from ParentMapping", conn)
            objParentMapping.Fill(dsDll, "ParentMapping")
            objParentMapping.Dispose()
            dvParentMapping = New DataView(dsDll.Tables("ParentMapping"))

            ' Enum translates a stored EnumVal into the ComboVal text shown in the sheet, grouped
            ' by EnumId.
            objParentMapping = New OleDbDataAdapter("Select * from Enum", conn)
            objParentMapping.Fill(dsDll, "Enum")
            objParentMapping.Dispose()
            dvEnum = New DataView(dsDll.Tables("Enum"))

            ProgressBar1.Visible = True
            ' Parents skipped by the Continue at 109 do not advance the bar, so it may stop short
            ' of Maximum.
            ProgressBar1.Maximum = dsDll.Tables("eFTAFixedDistinctParent").Rows.Count
            ProgressBar1.Value = 0
            lblStatus.Visible = True
            lblStatus.Text = "Copying XML Data to Excel"
            Windows.Forms.Application.DoEvents()

            ' Constraint checking on dsMain stays off for the rest of the method, including the -1
            ' writes near the end.
            dsMain.EnforceConstraints = False

            'Fixed data fill
            Dim dvUnique As New DataView

            For i = 0 To dsDll.Tables("eFTAFixedDistinctParent").Rows.Count - 1
                strEXParentName = dsDll.Tables("eFTAFixedDistinctParent").Rows(i)!ParentName.ToString()
                ' A parent name missing from dsMain is resolved through DuplicateElement. For
                ' example, DummyElement "a:Address2" with ActualElement "a:Address" turns
                ' "Address2" into "Address". Names with no mapping are skipped.
                If Not dsMain.Tables.Contains(strEXParentName) Then
                    dvDupElement.RowFilter = "DummyElement like '%:" & strEXParentName & "'"
                    If dvDupElement.Count > 0 Then
                        strEXParentName = dvDupElement(0)!ActualElement
                        strEXParentName = Mid(strEXParentName, InStr(strEXParentName, ":", CompareMethod.Text) + 1)
                        dvDupElement.RowFilter = ""
                    Else
                        dvDupElement.RowFilter = ""
                        Continue For
                    End If
                End If
                ProgressBar1.Value = ProgressBar1.Value + 1
                lblStatus.Text = "Copying XML Data to Excel : " & strEXParentName
                If Not dsMain.Tables.Contains(strEXParentName) Then
                    Continue For
                End If
                If Not (dsMain.Tables(strEXParentName).Rows.Count > 0) Then
                    Continue For
                End If

                ' Only real cells remain in this filter. The 'Static' rows of the same parent are
                ' looked up separately at 158.
                dvFixed.RowFilter = "ParentName = '" & dsDll.Tables("eFTAFixedDistinctParent").Rows(i)!ParentName.ToString & "' and Row <> 'Static'"
                For j = 0 To dvFixed.Count - 1
                    ' Mapping rows with no sheet are not written.
                    If dvFixed(j)!SheetName.ToString = "" Then
                        Continue For
                    End If
                    ' blnSheetFirst is False only until the first sheet is taken, and it is shared
                    ' by both passes. After that the current sheet is kept and is swapped only
                    ' when the name changes, so the sheet being left is protected again before the
                    ' next one is unprotected.
                    If blnSheetFirst Then
                        If Not (objWorkSheet.Name.ToString = dvFixed(j)!SheetName.ToString) Then

                            objWorkSheet.Protect(strWSheetPwd)
                            objWorkSheet = CType(objWorkBook.Sheets(dvFixed(j)!SheetName.ToString), Excel.Worksheet)
                            objWorkSheet.Unprotect(strWSheetPwd)
                        End If
                    Else
                        objWorkSheet = CType(objWorkBook.Sheets(dvFixed(j)!SheetName.ToString), Excel.Worksheet)
                        objWorkSheet.Unprotect(strWSheetPwd)
                        blnSheetFirst = True
                    End If

                    objWorkSheet.Activate()
                    ' Only rows with numeric Row and Col reach this block. CInt throws on any
                    ' other text, which sends control to the Catch.
                    If Not (UCase(dvFixed(j)!Row.ToString) = "DETAILS") And Not (UCase(dvFixed(j)!Row.ToString) = "STATIC") And Not (UCase(dvFixed(j)!Row.ToString) = "") And Not (UCase(dvFixed(j)!Col.ToString) = "") Then
                        iCellRows = CInt(dvFixed(j)!Row.ToString)
                        iCellColumn = CInt(dvFixed(j)!Col.ToString)
                        ' Cells takes 1-based row and column numbers, exactly as stored in the
                        ' mapping.
                        objCellRange = CType(objWorkSheet.Cells(iCellRows, iCellColumn), Excel.Range)
                        objCellRange.Activate()
                        strJoinColumn = dvFixed(j)!ElementName.ToString


                        ' When the mapped element is not a column of the table, control jumps to
                        ' FindActualColumn to try its DuplicateElement name, which may jump back
                        ' here.
                        If Not dsMain.Tables(strEXParentName).Columns.Contains(strJoinColumn) Then
                            GoTo FindActualColumn
                        End If
FillFixedCell:
                        dvUnique.Dispose()
                        dvUnique = New DataView(dsMain.Tables(strEXParentName))
                        ' A blank RepeatSequence means the first row. RepeatSequence n means row
                        ' n-1, unless a Static row with the same sequence exists. In that case the
                        ' view is filtered to ElementName = DefaultValue and its first row is
                        ' used. For example, sequence 3 with a Static row Type/'B' takes the first
                        ' row with Type = 'B', and without one takes row index 2.
                        If dvFixed(j)!RepeatSequence.ToString = "" Then
                            intRecord = 0
                        Else
                            intRecord = CInt(dvFixed(j)!RepeatSequence.ToString) - 1
                            dvFixed.RowFilter = "ParentName = '" & dsDll.Tables("eFTAFixedDistinctParent").Rows(i)!ParentName.ToString & "' and RepeatSequence = " & intRecord + 1 & " and Row = 'Static' and Col ='Static'"
                            If dvFixed.Count > 0 Then
                                strStaticValue = dvFixed(0)!DefaultValue.ToString
                                strStaticElement = dvFixed(0)!ElementName.ToString
                                dvUnique.RowFilter = strStaticElement & " ='" & strStaticValue & "'"
                                intRecord = 0
                            End If
                            ' j indexes the cell filter, so the Static lookup filter must be
                            ' replaced by it, found or not, before dvFixed(j) is read again.
                            dvFixed.RowFilter = "ParentName = '" & dsDll.Tables("eFTAFixedDistinctParent").Rows(i)!ParentName.ToString & "' and Row <> 'Static'"
                            ' Exit For leaves the cell loop, so every remaining cell of this
                            ' parent is skipped once a requested row does not exist.
                            If dvUnique.Count <= intRecord Then
                                Exit For
                            End If
                        End If
                        ' For a resolved duplicate name, the numeric suffix picks the row.
                        ' "Address2" resolved to "Address" gives Mid("Address2", 8) = "2", so row
                        ' index 2 is read. This needs the mapped name to be the actual name
                        ' followed by digits, or CInt throws.
                        If Not (strEXParentName = dsDll.Tables("eFTAFixedDistinctParent").Rows(i)!ParentName.ToString) Then
                            intRecord = CInt(Mid(dsDll.Tables("eFTAFixedDistinctParent").Rows(i)!ParentName.ToString, strEXParentName.Length + 1))
                            If dvUnique.Count <= intRecord Then
                                Exit For
                            End If
                        End If


                        ' A blank SplitData writes the raw value. Otherwise the value is
                        ' translated through Enum, and an unmatched value leaves the cell
                        ' unchanged.
                        If dvFixed(j)!SplitData.ToString = "" Then
                            objCellRange.value = dvUnique(intRecord)(strJoinColumn)
                        Else
                            dvEnum.RowFilter = "EnumId='" & dvFixed(j)!Enum.ToString & "' and EnumVal ='" & dvUnique(intRecord)(strJoinColumn) & "'"
                            If dvEnum.Count > 0 Then
                                objCellRange.value = dvEnum(0)!ComboVal.ToString
                            End If
                            dvEnum.RowFilter = ""
                        End If
                        ' Skips the duplicate-column lookup after a successful write.
                        GoTo FixedCellDone
' Retries with the actual column name from DuplicateElement. If there is no mapping, or the mapped
' column is also absent, the cell is left as it was.
FindActualColumn:
                        dvDupElement.RowFilter = "DummyElement like '%:" & strJoinColumn & "'"
                        If dvDupElement.Count > 0 Then
                            strJoinColumn = dvDupElement(0)!ActualElement
                            strJoinColumn = Mid(strJoinColumn, InStr(strJoinColumn, ":", CompareMethod.Text) + 1)
                            dvDupElement.RowFilter = ""
                            If dvUnique.Table.Columns.Contains(strJoinColumn) Then
                                GoTo FillFixedCell
                            End If
                        End If
                        dvDupElement.RowFilter = ""
FixedCellDone:
                    End If 'Rows value check
                    ' Reapplied after every cell, whichever branch ran, so j keeps indexing the
                    ' same filtered list.
                    dvFixed.RowFilter = "ParentName = '" & dsDll.Tables("eFTAFixedDistinctParent").Rows(i)!ParentName.ToString & "' and Row <> 'Static'"
                Next
            Next
            ' The second pass reuses the bar, counted over the distinct 'Details' parents.
            ProgressBar1.Maximum = dsDll.Tables("eFTAVariableDistinctParent").Rows.Count
            ProgressBar1.Value = 0
            lblStatus.Visible = True
            lblStatus.Text = "Copying XML Data to Excel"
            Windows.Forms.Application.DoEvents()
            For i = 0 To dsDll.Tables("eFTAVariableDistinctParent").Rows.Count - 1
                ' blnShowData marks a table shared through DuplicateElement, either reached by a
                ' dummy name or itself named as an actual element. Its rows are later matched by
                ' parent id and marked -1 once used.
                blnShowData = False
                strEXParentName = dsDll.Tables("eFTAVariableDistinctParent").Rows(i)!ParentName.ToString()
                If Not dsMain.Tables.Contains(strEXParentName) Then
                    dvDupElement.RowFilter = "DummyElement like '%:" & strEXParentName & "'"
                    If dvDupElement.Count > 0 Then
                        strEXParentName = dvDupElement(0)!ActualElement
                        strEXParentName = Mid(strEXParentName, InStr(strEXParentName, ":", CompareMethod.Text) + 1)
                        blnShowData = True
                        dvDupElement.RowFilter = ""
                    Else
                        dvDupElement.RowFilter = ""
                        ' For the 3CA-3CD and 3CB-3CD forms, BusCode has no table of its own and
                        ' is read from Form3CDNatureOfBus, with values taken at 412.
                        If strEXParentName = "BusCode" And (strFormNo = "3CA-3CD" Or strFormNo = "3CB-3CD") Then
                            strEXParentName = "Form3CDNatureOfBus"
                        Else
                            Continue For
                        End If
                    End If
                Else
                    dvDupElement.RowFilter = "ActualElement like '%:" & strEXParentName & "'"
                    If dvDupElement.Count > 0 Then
                        blnShowData = True
                    End If
                    dvDupElement.RowFilter = ""
                End If
                ProgressBar1.Value = ProgressBar1.Value + 1
                lblStatus.Text = "Copying XML Data to Excel : " & strEXParentName
                strForeignName = ""
                If Not dsMain.Tables.Contains(strEXParentName) Then
                    Continue For
                End If
                If Not (dsMain.Tables(strEXParentName).Rows.Count > 0) Then
                    Continue For
                End If
                ' The view starts unfiltered over the resolved table, so by default every row is a
                ' candidate.
                dvUnique.Dispose()
                dvUnique = New DataView(dsMain.Tables(strEXParentName))
                intCount = dvUnique.Count

                ' For a shared table, the unresolved name's ParentMapping parent is resolved
                ' through DuplicateElement to an actual "_Id" column. For example, ChildName
                ' "Addr2" has parent "Party2", which maps to "a:Party", giving "Party_Id".
                If blnShowData Then
                    dvParentMapping.RowFilter = "ChildName = '" & dsDll.Tables("eFTAVariableDistinctParent").Rows(i)!ParentName.ToString & "'"
                    If dvParentMapping.Count > 0 Then
                        strForeignName = dvParentMapping(0)!ParentName.ToString
                        dvDupElement.RowFilter = "DummyElement like '%:" + dvParentMapping(0)!ParentName.ToString & "'"
                        If dvDupElement.Count > 0 Then
                            strActualColumnName = dvDupElement(0)!ActualElement.ToString & "_Id"
                            strActualColumnName = Mid(strActualColumnName, InStr(strActualColumnName, ":", CompareMethod.Text) + 1)
                        End If
                        dvDupElement.RowFilter = ""
                    Else
                        strActualColumnName = ""
                    End If
                    dvParentMapping.RowFilter = ""
                Else
                    strActualColumnName = ""
                End If
                ' Rows already marked -1 in that id column drop out of the ">=0" filter. A count
                ' stored earlier for the same foreign parent is reused, and this parent's count is
                ' recorded under its own name.
                If strActualColumnName <> "" Then
                    If dsMain.Tables(strEXParentName).Columns.Contains(strActualColumnName) Then
                        dvUnique.RowFilter = strActualColumnName & " >=0"
                        If hshRowCount.ContainsKey(strForeignName) Then
                            intCount = hshRowCount.Item(strForeignName)
                        Else
                            intCount = dvUnique.Count
                        End If
                        hshRowCount.Add(dsDll.Tables("eFTAVariableDistinctParent").Rows(i)!ParentName.ToString, intCount)
                    Else
                        Continue For
                    End If
                End If
                ' Only non-repeat mapping rows count. Sorted by RepeatSequence, the first and last
                ' rows give the group range. Sequences 1 to 3 give intMin = 0 and iMax = 3, so k
                ' runs 0, 1, 2.
                dvVariable.RowFilter = "ParentName = '" & dsDll.Tables("eFTAVariableDistinctParent").Rows(i)!ParentName.ToString & "' and (IsRepeat ='' or IsRepeat is null) "
                dvVariable.Sort = "RepeatSequence asc"
                iMax = CInt(dvVariable(dvVariable.Count - 1)!RepeatSequence)
                intMin = CInt(dvVariable(0)!RepeatSequence.ToString) - 1

                ' This recomputes the link from the raw parent name and replaces the value chosen
                ' above. For example, ChildName "Item" with ParentName "Order" gives the column
                ' "Order_Id".
                dvParentMapping.RowFilter = "ChildName = '" & dsDll.Tables("eFTAVariableDistinctParent").Rows(i)!ParentName.ToString & "'"
                If dvParentMapping.Count > 0 Then
                    strForeignName = dvParentMapping(0)!ParentName.ToString
                    strActualColumnName = strForeignName & "_Id"
                Else
                    strForeignName = ""
                    strActualColumnName = ""
                End If
                For k = intMin To iMax - 1
                    ' Group k holds the mapping rows with RepeatSequence k+1, and missing sequence
                    ' numbers are skipped.
                    dvVariable.RowFilter = "ParentName = '" & dsDll.Tables("eFTAVariableDistinctParent").Rows(i)!ParentName.ToString & "' and (IsRepeat ='' or IsRepeat is null)  and RepeatSequence = " & k + 1
                    If dvVariable.Count = 0 Then
                        Continue For
                    End If
                    If strActualColumnName <> "" Then
                        If dsDll.Tables("eFTAVariableDistinctParent").Rows(i)!ParentName.ToString = "BusCode" And (strFormNo = "3CA-3CD" Or strFormNo = "3CB-3CD") Then
                            'Not needed
                        ElseIf (dsDll.Tables("eFTAVariableDistinctParent").Rows(i)!ParentName.ToString = "UniqueId1" Or dsDll.Tables("eFTAVariableDistinctParent").Rows(i)!ParentName.ToString = "UniqueId") And strFormNo = "3CEB" Then
                        Else
                            ' Group k takes the child rows whose parent id equals k, so the k-th
                            ' parent row feeds the k-th group. The BusCode case and the 3CEB
                            ' UniqueId/UniqueId1 case are left unfiltered here.
                            dvUnique.RowFilter = strActualColumnName & " = " & k
                        End If
                    End If

                    ' A Static row for this group replaces any id filter with ElementName =
                    ' DefaultValue. The filter restored afterwards still contains Static rows, but
                    ' those are never written because 395 excludes Col 'Static'.
                    If dvVariable(0)!Field1.ToString = "EX1" Or strActualColumnName = "" Or (strFormNo = "3CEB" And dsDll.Tables("eFTAVariableDistinctParent").Rows(i)!ParentName.ToString() = "UniqueId") Then
                        dvVariable.RowFilter = "ParentName = '" & dsDll.Tables("eFTAVariableDistinctParent").Rows(i)!ParentName.ToString & "' and (IsRepeat ='' or IsRepeat is null) and Col ='Static' and RepeatSequence = " & k + 1
                        If dvVariable.Count > 0 Then
                            dvUnique.RowFilter = dvVariable(0)!ElementName.ToString & " = '" & dvVariable(0)!DefaultValue.ToString & "'"
                        End If
                        dvVariable.RowFilter = "ParentName = '" & dsDll.Tables("eFTAVariableDistinctParent").Rows(i)!ParentName.ToString & "' and (IsRepeat ='' or IsRepeat is null)  and RepeatSequence = " & k + 1
                    End If
                    If strFormNo = "3CA-3CD" Or strFormNo = "3CB-3CD" Then
                        ' Group 0 takes the rows with Allowable filled and every other group takes
                        ' the rows with Allowable empty.
                        If dsDll.Tables("eFTAVariableDistinctParent").Rows(i)!ParentName.ToString() = "Form3cdDebitPlTotAllw" Then
                            If k = 0 Then
                                dvUnique.RowFilter = "Allowable <> '' and Allowable is not null"
                            Else
                                dvUnique.RowFilter = "Allowable = '' or Allowable is  null"
                            End If
                        ElseIf dsDll.Tables("eFTAVariableDistinctParent").Rows(i)!ParentName.ToString() = "Form3cdProfGainsTax" Then
                            ' Only group 1 is narrowed to rows with a NameOfParty, and other
                            ' groups keep the earlier filter.
                            If k = 1 Then
                                dvUnique.RowFilter = "NameOfParty <> '' and NameOfParty is not null"
                            End If
                        ElseIf dsDll.Tables("eFTAVariableDistinctParent").Rows(i)!ParentName.ToString() = "Form3cdTradeRawProdDet" Then
                            'Sandwich table: payer is parent table, other table is child table
                            Dim dvNextParent As New DataView(dsMain.Tables(dsDll.Tables("eFTAVariableDistinctParent").Rows(i + 1)!ParentName))
                            dvVariable.RowFilter = "ParentName = '" & dsDll.Tables("eFTAVariableDistinctParent").Rows(i + 1)!ParentName.ToString & "' and (IsRepeat ='' or IsRepeat is null) and Col ='Static' and RepeatSequence = " & k + 1
                            If dvVariable.Count > 0 Then
                                dvNextParent.RowFilter = dvVariable(0)!ElementName.ToString & " = '" & dvVariable(0)!DefaultValue.ToString & "'"
                                If dvNextParent.Count > 0 Then
                                    For iCount1 = 0 To dvNextParent.Count - 1
                                        If iCount1 = 0 Then
                                            strStaticValue = dvNextParent(iCount1)(1)
                                        Else
                                            strStaticValue = strStaticValue & "," & dvNextParent(iCount1)(1)
                                        End If
                                    Next
                                    dvUnique.RowFilter = dsDll.Tables("eFTAVariableDistinctParent").Rows(i)!ParentName.ToString & "_Id In (" & strStaticValue & ")"
                                Else
                                    ' When no related rows match, nothing is written for this
                                    ' group, and control moves on to the next k.
                                    GoTo Retrive
                                End If
                            End If
                            dvNextParent.Dispose()
                            'Reverse 
                            dvVariable.RowFilter = "ParentName = '" & dsDll.Tables("eFTAVariableDistinctParent").Rows(i)!ParentName.ToString & "' and (IsRepeat ='' or IsRepeat is null)  and RepeatSequence = " & k + 1
                        ElseIf dsDll.Tables("eFTAVariableDistinctParent").Rows(i)!ParentName.ToString() = "Additions" Or dsDll.Tables("eFTAVariableDistinctParent").Rows(i)!ParentName.ToString() = "Deductions" Then
                            ' These two tables are written in full for every group, whatever
                            ' filter was set above.
                            dvUnique.RowFilter = ""
                        End If
                    ElseIf strFormNo = "3CEB" Then
                        If dsDll.Tables("eFTAVariableDistinctParent").Rows(i)!ParentName.ToString() = "Transactions" Then
                            ' For 3CEB, the UniqueId rows selected by the UniqueId Static row on
                            ' the same sheet give column 2 values, which choose the Transactions
                            ' rows through Transactions_Id In (...). The sheet name is read from
                            ' dvVariable before its filter is replaced.
                            Dim dvUniqueId As DataView = New DataView(dsMain.Tables("UniqueId"))
                            dvVariable.RowFilter = "ParentName = '" & "UniqueId" & "' and  Col ='Static' and SheetName = '" & dvVariable(0)!SheetName.ToString() & "'"
                            If dvVariable.Count > 0 Then
                                dvUniqueId.RowFilter = dvVariable(0)!ElementName.ToString & " = '" & dvVariable(0)!DefaultValue.ToString & "'"
                                If dvUniqueId.Count > 0 Then
                                    For iCount1 = 0 To dvUniqueId.Count - 1
                                        If iCount1 = 0 Then
                                            strStaticValue = dvUniqueId(iCount1)(2)
                                        Else
                                            strStaticValue = strStaticValue & "," & dvUniqueId(iCount1)(2)
                                        End If
                                    Next
                                    dvUnique.RowFilter = dsDll.Tables("eFTAVariableDistinctParent").Rows(i)!ParentName.ToString & "_Id In (" & strStaticValue & ")"
                                Else
                                    GoTo Retrive
                                End If
                            End If
                            dvUniqueId.Dispose()
                            'Reverse 
                            dvVariable.RowFilter = "ParentName = '" & dsDll.Tables("eFTAVariableDistinctParent").Rows(i)!ParentName.ToString & "' and (IsRepeat ='' or IsRepeat is null)  and RepeatSequence = " & k + 1
                        End If
                    End If
                    ' Each group writes one sheet row per matching data row, starting at its own
                    ' StartRow. With StartRow 10 and three rows, values go to sheet rows 10, 11
                    ' and 12 of each mapped column. icount always equals m.
                    intCount = dvUnique.Count
                    intWChildCount = CInt(dvVariable(0)!StartRow.ToString)
                    icount = -1
                    For m = 0 To intCount - 1
                        icount = icount + 1
                        iEXRow = m
                        For j = 0 To dvVariable.Count - 1
                            If dvVariable(j)!SheetName.ToString = "" Then
                                Continue For
                            End If
                            If blnSheetFirst Then
                                If Not (objWorkSheet.Name.ToString = dvVariable(j)!SheetName.ToString) Then
                                    objWorkSheet.Protect(strWSheetPwd)
                                    objWorkSheet = CType(objWorkBook.Sheets(dvVariable(j)!SheetName.ToString), Excel.Worksheet)
                                    objWorkSheet.Unprotect(strWSheetPwd)
                                End If
                            Else
                                objWorkSheet = CType(objWorkBook.Sheets(dvVariable(j)!SheetName.ToString), Excel.Worksheet)
                                objWorkSheet.Unprotect(strWSheetPwd)
                                blnSheetFirst = True
                            End If
                            objWorkSheet.Activate()
                            ' Only 'Details' mapping rows with a numeric Col produce a cell. The
                            ' row position comes from StartRow plus the data row offset.
                            If UCase(dvVariable(j)!Row.ToString) = "DETAILS" And Not (UCase(dvVariable(j)!Col.ToString) = "") And Not (UCase(dvVariable(j)!Col.ToString) = "STATIC") Then
                                iCellCol = CInt(dvVariable(j)!Col.ToString)
                                objCellRange = CType(objWorkSheet.Cells(icount + intWChildCount, iCellCol), Excel.Range)
                                objCellRange.Activate()

                                ' A missing column is written only in two cases: BusCode reads the
                                ' column named by ParentName, and 3CEB SectionCode reads
                                ' ParentName followed by "1". Any other missing column stays
                                ' blank.
                                If dsMain.Tables(strEXParentName).Columns.Contains(dvVariable(j)!ElementName.ToString) Then
                                    If dvVariable(j)!SplitData.ToString = "" Then
                                        objCellRange.value = dvUnique(iEXRow)(dvVariable(j)!ElementName.ToString)
                                    Else
                                        dvEnum.RowFilter = "EnumId='" & dvVariable(j)!Enum.ToString & "' and EnumVal ='" & dvUnique(iEXRow)(dvVariable(j)!ElementName.ToString) & "'"
                                        If dvEnum.Count > 0 Then
                                            objCellRange.value = dvEnum(0)!ComboVal.ToString
                                        End If
                                        dvEnum.RowFilter = ""
                                    End If
                                Else
                                    If dsDll.Tables("eFTAVariableDistinctParent").Rows(i)!ParentName.ToString = "BusCode" And (strFormNo = "3CA-3CD" Or strFormNo = "3CB-3CD") Then
                                        objCellRange.value = dvUnique(iEXRow)(dvVariable(j)!ParentName.ToString)
                                    ElseIf dsDll.Tables("eFTAVariableDistinctParent").Rows(i)!ParentName.ToString = "SectionCode" And strFormNo = "3CEB" Then
                                        objCellRange.value = dvUnique(iEXRow)(dvVariable(j)!ParentName.ToString & "1")
                                    End If
                                End If
                            End If
                        Next
                    Next
' Target of the jumps used when a related-table lookup finds no rows, ending that group without
' writing.
Retrive:
                Next
                ' When the view's current filter tests strActualColumnName, each -1 write drops
                ' that row out of the view. dvUnique(0) then moves to the next row, so intCount
                ' rows are marked, and later ">=0" filters skip them.
                If blnShowData Then
                    For m = 0 To intCount - 1
                        If dvUnique.Table.Columns.Contains(strActualColumnName) Then
                            dvUnique(0)(strActualColumnName) = -1
                        End If
                    Next
                End If
            Next
            dvFixed.RowFilter = ""
            ' OrderNo order makes the first non-Static fixed row the first mapped cell, whose
            ' sheet and position are shown when the workbook opens. Its Row and Col must be
            ' numeric.
            dvFixed.RowFilter = "Row <> 'Static'"
            ' The last sheet entered is still unprotected, so it is protected before the workbook
            ' is saved.
            objWorkSheet.Protect(strWSheetPwd)
            'Reinitialise the first sheet so that it is shown when the workbook opens
            objWorkSheet = CType(objWorkBook.Sheets(dvFixed(0)!SheetName.ToString), Excel.Worksheet)
            objWorkSheet.Activate()
            objCellRange = CType(objWorkSheet.Cells(CInt(dvFixed(0)!Row.ToString), CInt(dvFixed(0)!Col.ToString)), Excel.Range)
            objCellRange.Activate()

            ' The workbook is saved before KillProcess, so every write above reaches the file
            ' first.
            objWorkBook.Save()
            KillProcess()
            dvFixed.Dispose()
            dvVariable.Dispose()
            dvDupElement.Dispose()
            dvUnique.Dispose()
            dvParentMapping.Dispose()
            dvSheetName.Dispose()
            dsMain.Dispose()
            dsDll.Dispose()
            ProgressBar1.Visible = False
            lblStatus.Text = ""
            lblStatus.Visible = False

        Catch ex As Exception
            ' On any error, the workbook is not saved. The Excel process is ended, the datasets
            ' are disposed, and End stops the whole application immediately.
            MessageBox.Show("XML To Excel :-" & ex.Message, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
            KillProcess()
            dvSheetName.Dispose()
            dsMain.Dispose()
            dsDll.Dispose()
            End
        End Try
    End Sub


#End Region
End Class
