' Reshapes the main DataSet for XML output and audit data. One routine turns a column into a
' nested child table. Another merges depreciation block rows by description, re-links their
' addition and deduction rows, prunes incomplete entries and fills null totals. Other helpers
' rename placeholder XML tags in a written file using a mapping table, turn a column number into
' spreadsheet letters, release COM objects, and add a zero-keyed parent row when a parent table is
' empty. The dataset helpers read and change the form-level dsMain, dsDll and dsDllCopy directly
' rather than taking them as arguments.
Imports eFillingAudit.DotNetVersion2
Imports System.IO
Imports SoftLicensingLib.SoftLicensingController
Imports SoftLicensingLib.PublicEnums
Imports System.Deployment.Application
Imports SoftLicensingLib


Partial Public Class frmMainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Replaces the column at intColumnindex of strTableName with a nested child table
    ''' strTableNewName. The parent gets a hidden auto-increment Int32 key named strTableName_Id.
    ''' The child holds its text as simple content plus a hidden foreign key of the same name.
    ''' Because the key columns are hidden and the relation is nested, DataSet XML writes each child
    ''' row as an element holding just its text inside its parent element.
    ''' </summary>
    Private Sub ManupulateTable(ByVal strTableName As String, ByVal strTableNewName As String, ByVal intColumnindex As Integer)
        Dim dcNewParentKey As New DataColumn
        Dim dcNewDataValue As New DataColumn
        Dim dcNewForeignKey As New DataColumn
        Dim fkcNewForeignKey As ForeignKeyConstraint
        Dim drNewRelation As DataRelation
        Dim arrPrimaryKey(1) As DataColumn
        Dim dtNew As DataTable

        ' The original column and its values are dropped here; nothing copies them into the new
        ' child table.
        dsMain.Tables(strTableName).Columns.RemoveAt(intColumnindex)

        dcNewParentKey.ColumnName = strTableName & "_Id"
        dcNewParentKey.DataType = GetType(Int32)
        dcNewParentKey.AutoIncrement = True
        dcNewParentKey.ColumnMapping = MappingType.Hidden

        dsMain.Tables(strTableName).Columns.Add(dcNewParentKey)
        arrPrimaryKey(0) = dsMain.Tables(strTableName).Columns(strTableName & "_Id")
        dsMain.Tables(strTableName).PrimaryKey = arrPrimaryKey
        ' Moves the new key to second-to-last place. With five columns after the add, it goes from
        ' ordinal 4 to 3, and the column that was at 3 becomes last.
        dsMain.Tables(strTableName).Columns(strTableName & "_Id").SetOrdinal(dsMain.Tables(strTableName).Columns.Count - 2)
        dtNew = New DataTable(strTableNewName)

        dcNewDataValue.ColumnName = strTableNewName & "_Text"
        dcNewDataValue.DataType = GetType(String)
        dcNewDataValue.ColumnMapping = MappingType.SimpleContent

        dcNewForeignKey.ColumnName = strTableName & "_Id"
        dcNewForeignKey.DataType = GetType(Int32)
        dcNewForeignKey.ColumnMapping = MappingType.Hidden


        dtNew.Columns.Add(dcNewDataValue)
        dtNew.Columns.Add(dcNewForeignKey)

        dsMain.Tables.Add(dtNew)

        ' While constraints are enforced, each child key value must already exist in the parent,
        ' so parent rows have to be added before their children.
        fkcNewForeignKey = New ForeignKeyConstraint(dsMain.Tables(strTableName).Columns(strTableName & "_Id"), dsMain.Tables(strTableNewName).Columns(strTableName & "_Id"))

        dsMain.Tables(strTableNewName).Constraints.Add(fkcNewForeignKey)

        drNewRelation = New DataRelation(strTableName & "_" & strTableNewName, dsMain.Tables(strTableName).Columns(strTableName & "_Id"), dsMain.Tables(strTableNewName).Columns(strTableName & "_Id"), True)
        dsMain.Tables(strTableNewName).ParentRelations.Add(drNewRelation)
        ' Nested makes XML output place child elements inside their parent element instead of as
        ' siblings at dataset level.
        dsMain.Tables(strTableNewName).ParentRelations(strTableName & "_" & strTableNewName).Nested = True

    End Sub

    ''' <summary>
    ''' Collapses Form3cdDeprAllw rows that share a DescBlockAssets value into one row. Merged rows
    ''' are built in a clone, summing Int64 columns and re-pointing Additions and Deductions rows to
    ''' the surviving id. The merged values are then written back over the original rows by id, and
    ''' the rest are removed. After that, incomplete addition and deduction rows are deleted and
    ''' null totals become 0.
    ''' </summary>
    Private Sub ManupulateDepSheet()
        Dim i As Integer
        Dim j As Integer
        Dim drNewDepreciation As DataRow
        Dim dtNewDepreciation As DataTable
        Dim dvNewDepreciation As DataView
        Dim dvAdditions As DataView
        Dim dvDeductions As DataView
        Dim dvSum As DataView
        Try
            If dsMain.Tables("Form3cdDeprAllw").Rows.Count > 0 Then
                dtNewDepreciation = dsMain.Tables("Form3cdDeprAllw").Clone
                dvNewDepreciation = New DataView(dtNewDepreciation)
                dvAdditions = New DataView(dsMain.Tables("Additions"))
                dvDeductions = New DataView(dsMain.Tables("Deductions"))

                For i = 0 To dsMain.Tables("Form3cdDeprAllw").Rows.Count - 1

                    ' Quotes in the description are doubled so the filter literal stays valid,
                    ' e.g. Owner's becomes 'Owner''s'.
                    dvNewDepreciation.RowFilter = "DescBlockAssets = '" & dsMain.Tables("Form3cdDeprAllw").Rows(i)("DescBlockAssets").ToString.Replace("'", "''") & "'"
                    For j = 0 To (dsMain.Tables("Form3cdDeprAllw").Columns.Count - 1)
                        ' A match means an earlier row with the same description is already in the
                        ' clone, so this row's values are folded into that one instead of copied.
                        If dvNewDepreciation.Count > 0 Then
                            If dsMain.Tables("Form3cdDeprAllw").Columns(j).ColumnName = strRootElementId Then

                            ElseIf dsMain.Tables("Form3cdDeprAllw").Columns(j).ColumnName = "Form3cdDeprAllw_Id" Then
                                dvAdditions.RowFilter = "Form3cdDeprAllw_Id = " & dsMain.Tables("Form3cdDeprAllw").Rows(i)("Form3cdDeprAllw_Id")
                                ' Every addition row carrying the old id is moved onto the merged
                                ' row's id; each moved row leaves the view, so it is walked from
                                ' the end.
                                For intLinked As Integer = dvAdditions.Count - 1 To 0 Step -1
                                    dvAdditions(intLinked)("Form3cdDeprAllw_Id") = dvNewDepreciation(0)("Form3cdDeprAllw_Id")
                                Next
                                dvAdditions.RowFilter = ""

                                dvDeductions.RowFilter = "Form3cdDeprAllw_Id = " & dsMain.Tables("Form3cdDeprAllw").Rows(i)("Form3cdDeprAllw_Id")
                                For intLinked As Integer = dvDeductions.Count - 1 To 0 Step -1
                                    dvDeductions(intLinked)("Form3cdDeprAllw_Id") = dvNewDepreciation(0)("Form3cdDeprAllw_Id")
                                Next
                                dvDeductions.RowFilter = ""
                            ElseIf dsMain.Tables("Form3cdDeprAllw").Columns(j).DataType.FullName = "System.Int64" Then
                                If Not IsDBNull(dsMain.Tables("Form3cdDeprAllw").Rows(i)(j)) Then
                                    If Not IsDBNull(dvNewDepreciation(0)(j)) Then
                                        dvNewDepreciation(0)(j) = dvNewDepreciation(0)(j) + dsMain.Tables("Form3cdDeprAllw").Rows(i)(j)
                                    Else
                                        dvNewDepreciation(0)(j) = dsMain.Tables("Form3cdDeprAllw").Rows(i)(j)
                                    End If
                                Else

                                End If

                            End If
                        Else
                            ' The new row is created at column 0 and filled across the remaining
                            ' columns, so the column loop must start at 0 for each unmatched
                            ' description.
                            If j = 0 Then
                                drNewDepreciation = dtNewDepreciation.NewRow
                            End If

                            If dsMain.Tables("Form3cdDeprAllw").Columns(j).ColumnName = "Form3cdDeprAllw_Id" Then
                                ' New ids run from 0 in the order descriptions first appear, since
                                ' the count is read before this row is added.
                                drNewDepreciation(j) = dtNewDepreciation.Rows.Count

                                dvAdditions.RowFilter = "Form3cdDeprAllw_Id = " & dsMain.Tables("Form3cdDeprAllw").Rows(i)("Form3cdDeprAllw_Id")
                                If dvAdditions.Count > 0 Then
                                    dvAdditions(0)("Form3cdDeprAllw_Id") = dtNewDepreciation.Rows.Count
                                End If
                                dvAdditions.RowFilter = ""

                                dvDeductions.RowFilter = "Form3cdDeprAllw_Id = " & dsMain.Tables("Form3cdDeprAllw").Rows(i)("Form3cdDeprAllw_Id")
                                If dvDeductions.Count > 0 Then
                                    dvDeductions(0)("Form3cdDeprAllw_Id") = dtNewDepreciation.Rows.Count
                                End If
                                dvDeductions.RowFilter = ""


                            Else
                                drNewDepreciation(j) = dsMain.Tables("Form3cdDeprAllw").Rows(i)(j)
                            End If
                        End If
                    Next
                    ' The row is added only after all columns are set, which keeps the match count
                    ' at 0 through the whole column loop for this description.
                    If dvNewDepreciation.Count = 0 Then
                        dtNewDepreciation.Rows.Add(drNewDepreciation)
                    End If

                    dvNewDepreciation.RowFilter = ""
                Next

                ' Copies merged rows back by id. With original ids 0,1,2 and descriptions A,B,A,
                ' the clone holds A as 0 and B as 1. Rows 0 and 1 take the merged values, and row
                ' 2, whose id is absent from the clone, is removed.
                For i = 0 To dsMain.Tables("Form3cdDeprAllw").Rows.Count - 1

                    dvNewDepreciation.RowFilter = "Form3cdDeprAllw_Id = '" & dsMain.Tables("Form3cdDeprAllw").Rows(i)("Form3cdDeprAllw_Id") & "'"
                    If dvNewDepreciation.Count = 0 Then
                        dsMain.Tables("Form3cdDeprAllw").Rows.RemoveAt(i)
                        ' A For bound is read once, so after a removal the loop exits when the
                        ' table has shrunk to i. Otherwise it steps i back so the row that slid
                        ' into position i is examined next.
                        If i >= dsMain.Tables("Form3cdDeprAllw").Rows.Count Then
                            Exit For
                        Else
                            i = i - 1
                        End If
                    Else
                        For j = 0 To (dsMain.Tables("Form3cdDeprAllw").Columns.Count - 1)
                            dsMain.Tables("Form3cdDeprAllw").Rows(i)(j) = dvNewDepreciation(0)(j)
                        Next
                    End If
                    dvNewDepreciation.RowFilter = ""
                Next

                ' Each Delete drops the row from the filtered view, so stepping i back keeps
                ' deleting at index 0 until the view is empty.
                dvDeductions.RowFilter = "PurchaseOrSaleDate is null and PurchaseOrSaleValue is null"
                If dvDeductions.Count > 0 Then
                    For i = 0 To dvDeductions.Count - 1
                        dvDeductions.Delete(i)
                        If i >= dvDeductions.Count Then
                            Exit For

                        Else
                            i = i - 1
                        End If
                    Next
                End If
                dvDeductions.RowFilter = ""

                ' Additions missing either date are removed, whereas deductions are removed only
                ' when both date and value are missing.
                dvAdditions.RowFilter = "PurchaseOrSaleDate is null or DatePutToUse is null"
                If dvAdditions.Count > 0 Then
                    For i = 0 To dvAdditions.Count - 1
                        dvAdditions.Delete(i)
                        If i >= dvAdditions.Count Then
                            Exit For
                        Else
                            i = i - 1
                        End If
                    Next
                End If
                dvAdditions.RowFilter = ""

                dvSum = New DataView(dsMain.Tables("Form3cdDeprAllw"))

                ' A block with a null TotalPurchase gets 0 only when some addition row links to
                ' it. Setting the value drops the row out of the filter, hence the step back.
                ' Blocks with no additions are passed over and stay null.
                dvSum.RowFilter = "TotalPurchase is null"
                If dvSum.Count > 0 Then
                    For i = 0 To dvSum.Count - 1
                        If i >= dvSum.Count Then
                            Exit For
                        Else
                            dvAdditions.RowFilter = "Form3cdDeprAllw_Id = '" & dvSum(i)("Form3cdDeprAllw_Id") & "'"
                            If dvAdditions.Count > 0 Then
                                dvSum(i)("TotalPurchase") = 0
                                If i >= dvSum.Count Then
                                    Exit For
                                Else
                                    i = i - 1
                                End If
                            End If
                            dvAdditions.RowFilter = ""

                        End If
                    Next

                End If

                dvSum.RowFilter = ""

                ' The first four characters of the assessment year are read as a number, e.g.
                ' "2014-15" gives 2014.
                If Val(Mid(cmbAY.Text, 1, 4)) >= 2014 And (cmbFormNo.Text = "3CA-3CD" Or cmbFormNo.Text = "3CB-3CD") Then
                    dvSum.RowFilter = "TotalDeduction is null"
                    If dvSum.Count > 0 Then

                        ' The count is captured first because each assignment removes the row from
                        ' the view, so index 0 always holds the next null row.
                        Dim lgt As Integer = dvSum.Count
                        For i = 0 To lgt - 1
                            dvSum(0)("TotalDeduction") = 0

                        Next

                    End If
                    dvSum.RowFilter = ""
                End If

                dvNewDepreciation.Dispose()
            End If
        Catch ex As Exception
            ' End stops the whole application after the message, so nothing continues with a
            ' half-merged table.
            MessageBox.Show("Manupulate Depreciation sheet Data :-" & ex.Message, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        End Try
    End Sub

    ''' <summary>
    ''' Releases the COM wrapper for obj. Failures such as a non-COM argument are swallowed, and a
    ''' full garbage collection runs in every case.
    ''' </summary>
    Private Sub releaseObject(ByVal obj As Object)
        Try
            System.Runtime.InteropServices.Marshal.ReleaseComObject(obj)
            obj = Nothing
        Catch ex As Exception
            obj = Nothing
        Finally
            GC.Collect()
        End Try
    End Sub

    ''' <summary>
    ''' Renames placeholder element names to real ones by plain text replacement over the whole
    ''' file, using the DummyElement and ActualElement rows of the given dsDll table. The result is
    ''' written to strOutputFile, and then strInputFile is deleted.
    ''' </summary>
    Private Sub ReplaceDuplicateElements(ByVal strInputFile As String, ByVal strOutputFile As String, ByVal strTableName As String)
        Dim srInData As StreamReader
        Dim swOutData As StreamWriter
        Dim strLine As String
        srInData = New StreamReader(strInputFile)
        swOutData = New StreamWriter(strOutputFile, False)

        strLine = srInData.ReadToEnd()
        For i = 0 To (dsDll.Tables(strTableName).Rows.Count - 1)
            ' Replacement is case-insensitive and covers all occurrences, but only bare tags
            ' match; a tag carrying attributes is left as it is. Rows apply in order, so a later
            ' row can rename an earlier row's result.
            strLine = Replace(strLine, "<" & dsDll.Tables(strTableName).Rows(i)("DummyElement").ToString & ">", "<" & dsDll.Tables(strTableName).Rows(i)("ActualElement").ToString & ">", 1, -1, CompareMethod.Text)
            strLine = Replace(strLine, "</" & dsDll.Tables(strTableName).Rows(i)("DummyElement").ToString & ">", "</" & dsDll.Tables(strTableName).Rows(i)("ActualElement").ToString & ">", 1, -1, CompareMethod.Text)
        Next

        ' WriteLine adds a line break after the content, and an existing output file is
        ' overwritten because append is False.
        swOutData.WriteLine(strLine)
        swOutData.Flush()
        swOutData.Close()
        srInData.Close()
        File.Delete(strInputFile)
    End Sub

    ''' <summary>
    ''' Turns a 1-based column number into spreadsheet letters of at most two characters. E.g. 28
    ''' gives count 1 and remainder 2, so "AB"; 52 gives 1 and 26, so "AZ"; 26 gives "Z"; 0 gives an
    ''' empty string.
    ''' </summary>
    Private Function getColumnName(ByVal intcolumnindex As Integer) As String
        Dim intCount As Integer
        Dim intModvalue As Integer
        Dim strFirst As String
        Dim strSecond As String
        ' Subtracting 1 first makes multiples of 26 map to Z instead of carrying into the next
        ' letter.
        intCount = Math.Truncate((intcolumnindex - 1) / 26)
        intModvalue = ((intcolumnindex - 1) Mod 26) + 1
        If intCount > 0 Then
            ' 64 is one below the character code of A, so 1 maps to A.
            strFirst = Chr(intCount + 64)

        Else
            strFirst = ""
        End If
        If intModvalue > 0 Then
            strSecond = Chr(intModvalue + 64)
        Else
            strSecond = ""
        End If


        Return strFirst & strSecond
    End Function

    ''' <summary>
    ''' Makes sure the parent table of strElementName, found by ChildName in ParentMapping, has a
    ''' row. If that table is empty, a row is added with its own _Id and root element id columns,
    ''' where present, set to "0". Only the first mapping match is used, and a parent that already
    ''' has rows is left alone.
    ''' </summary>
    Private Sub CheckPrimaryKeyofParent(ByVal strElementName As String)
        Dim newRow As DataRow
        Dim dvParentMapping As DataView

        dvParentMapping = New DataView(dsDllCopy.Tables("ParentMapping"))
        dvParentMapping.RowFilter = "ChildName = '" & strElementName & "'"
        If dvParentMapping.Count > 0 Then
            If dsMain.Tables(dvParentMapping(0)("ParentName").ToString).Rows.Count = 0 Then
                newRow = dsMain.Tables(dvParentMapping(0)("ParentName").ToString).NewRow()
                If newRow.Table.Columns.Contains(dvParentMapping(0)("ParentName").ToString & "_Id") Then
                    ' The string "0" is converted to the column's type on assignment, giving child
                    ' rows that carry key 0 a parent to attach to.
                    newRow.Item(dvParentMapping(0)("ParentName").ToString & "_Id") = "0"
                End If

                If newRow.Table.Columns.Contains(strRootElementId) Then
                    newRow.Item(strRootElementId) = "0"
                End If

                dsMain.Tables(dvParentMapping(0)("ParentName").ToString).Rows.Add(newRow)

            End If
        End If
    End Sub


End Class
