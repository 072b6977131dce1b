' Fills an Excel workbook from the tables in dsMain, using placement rules read through conn from
' eFilingMaster, DuplicateElement, ParentMapping and Enum into dsDll. A first pass handles mapping
' rows whose Row is a cell number and writes one value per element. A second pass handles
' 'Details' rows, writing repeated records down from StartRow for each RepeatSequence and choosing
' records by id columns, Static selector rows or form-specific filters. Sheets are unprotected
' with strWSheetPwd one at a time while written, and each sheet is protected again before another
' is opened. The workbook is then saved, Excel is stopped and both datasets are disposed; any
' exception shows a message and ends the application.
Partial Public Class frmMainForm
    Inherits System.Windows.Forms.Form

#Region "Import XML/Convert XML Source"

    ''' <summary>
    ''' Runs the fixed pass, then the variable pass, then saves. The two passes share WSheet,
    ''' blnSheetOpen and dvRecords, so the sheet left open by the first pass is where the second
    ''' pass starts its protect/unprotect switching.
    ''' </summary>
    Private Sub XMLtoExcel()
        Dim rngFormat As Excel.Range
        Dim WSheet As Object
        Dim rsTemp As Data.OleDb.OleDbDataAdapter
        Dim dvFixed As Data.DataView
        Dim dvVar As Data.DataView

        Dim dvDuplicate As Data.DataView

        Dim dvRecords As Data.DataView

        Dim b As Integer
        Dim x, y, z As Integer
        Dim strName, strParentName As String
        Dim intStartRow As Integer
        Dim blnSheetOpen As Boolean = False
        Dim dvParentMapping As DataView
        Dim dvEnum As DataView
        ' Holds the highest RepeatSequence while the sequence loop is set up, then is reused as
        ' the 0-based output row offset inside each sequence.
        Dim iLastRow As Integer
        Dim intSequence As Integer
        Dim strForeignKeyColumn As String
        Dim strForeignName As String
        Dim intActualCount As Integer
        ' Keys are variable parent names and values are the record counts given to them, so a
        ' child whose mapped parent already has an entry uses that parent's count instead of its
        ' own.
        Dim hshRowCount As New Hashtable
        Dim intFirstSequence As Integer
        Dim strStaticElement As String

        Dim strIdList As String
        Dim DefaultValue As String
        Dim dvinside As DataView

        ' StoreExcelProcess runs before Excel is created and GetExcelProcess after, and
        ' KillProcess later relies on what these calls record.
        StoreExcelProcess()
        objExcel = CreateObject("Excel.Application")
        'Fetches name of the excel process and stores in variable.
        GetExcelProcess()

        Try
            ' Workbooks.Open is called with UpdateLinks False and ReadOnly False, so the file
            ' opens writable and Save at the end writes back to strNewExcelPath.
            objWorkBook = objExcel.Workbooks.Open(strNewExcelPath, False, False)
            ' Holds every non-'Details' mapping, including 'Static' rows; the Static rows only
            ' select records and are filtered back out before any cell is written.
            rsTemp = New Data.OleDb.OleDbDataAdapter("Select * from eFilingMaster where Row <> 'Details'  order by OrderNo", conn)
            rsTemp.Fill(dsDll, "eFTAFixed")
            dvFixed = New DataView(dsDll.Tables("eFTAFixed"))
            rsTemp.Dispose()

            ' Gives one row per ParentName, ordered by that parent's highest OrderNo, which sets
            ' the order in which parents are copied in the fixed pass.
            rsTemp = New Data.OleDb.OleDbDataAdapter("Select  ParentName, Max(OrderNo)  from eFilingMaster where Row <> 'Details'  Group by ParentName  Order by Max(OrderNo)", conn)
            rsTemp.Fill(dsDll, "eFTAFixedDistinctParent")
            rsTemp.Dispose()

            ' Holds the 'Details' mappings, which write repeated records down successive rows in
            ' the second pass.
            rsTemp = New Data.OleDb.OleDbDataAdapter("Select * from eFilingMaster where Row = 'Details' order by OrderNo", conn)
            rsTemp.Fill(dsDll, "eFTAVariable")
            dvVar = New DataView(dsDll.Tables("eFTAVariable"))
            rsTemp.Dispose()

            'Fetches Variable Parents into e-To-A
            rsTemp = New Data.OleDb.OleDbDataAdapter("Select  ParentName, Max(OrderNo)  from eFilingMaster where Row = 'Details'  Group by ParentName  Order by Max(OrderNo)", conn)
            rsTemp.Fill(dsDll, "eFTAVariableDistinctParent")
            rsTemp.Dispose()

            ' DuplicateElement pairs a DummyElement name with an ActualElement name; both are
            ' matched or split on the text after a colon.
            rsTemp = New Data.OleDb.OleDbDataAdapter("Select * from DuplicateElement", conn)
            rsTemp.Fill(dsDll, "DuplicateElement")
            rsTemp.Dispose()
            dvDuplicate = New DataView(dsDll.Tables("DuplicateElement"))

            rsTemp = New Data.OleDb.OleDbDataAdapter("Select * from ParentMapping", conn)
            rsTemp.Fill(dsDll, "ParentMapping")
            rsTemp.Dispose()
            dvParentMapping = New DataView(dsDll.Tables("ParentMapping"))

            rsTemp = New Data.OleDb.OleDbDataAdapter("Select * from Enum", conn)
            rsTemp.Fill(dsDll, "Enum")
            rsTemp.Dispose()
            dvEnum = New DataView(dsDll.Tables("Enum"))

            ProgressBar1.Visible = True
            ProgressBar1.Maximum = dsDll.Tables("eFTAFixedDistinctParent").Rows.Count
            ProgressBar1.Value = 0
            lblStatusConvertFile.Visible = True
            lblStatusConvertFile.Text = "Copying XML Data to Excel"
            Application.DoEvents()
            ' With constraints off, the -1 values written into id columns at the end of each
            ' variable parent are not checked against dsMain's constraints.
            dsMain.EnforceConstraints = False


            '' @ fixed table data copied
            dvRecords = New Data.DataView

            For i = 0 To dsDll.Tables("eFTAFixedDistinctParent").Rows.Count - 1

                strParentName = dsDll.Tables("eFTAFixedDistinctParent").Rows(i).Item("ParentName").ToString

                ' A parent that is not a table in dsMain is looked up as a DummyElement ending in
                ' ":" plus the name, and the text after the first colon of ActualElement becomes
                ' the table name; for example "p:Foo" gives "Foo". Parents with no such entry are
                ' skipped.
                If Not dsMain.Tables.Contains(strParentName) Then
                    dvDuplicate.RowFilter = "DummyElement like '%:" & strParentName & "'"
                    If dvDuplicate.Count > 0 Then
                        strParentName = dvDuplicate.Item(0).Item("ActualElement")
                        ' When there is no colon, InStr returns 0, so Mid starts at 1 and the
                        ' whole name is kept.
                        strParentName = Mid(strParentName, InStr(strParentName, ":", CompareMethod.Text) + 1)
                        dvDuplicate.RowFilter = ""
                    Else
                        dvDuplicate.RowFilter = ""
                        Continue For
                    End If
                End If


                ProgressBar1.Value = ProgressBar1.Value + 1
                lblStatusConvertFile.Text = "Copying XML Data to Excel : " & strParentName
                ' The renamed table may still be missing, and a table with no rows writes nothing.
                If dsMain.Tables.Contains(strParentName) Then

                    If dsMain.Tables(strParentName).Rows.Count > 0 Then

                        ' The filter uses the original parent name from dsDll, not the renamed
                        ' strParentName, because mapping rows are stored under the original name.
                        dvFixed.RowFilter = "ParentName = '" & dsDll.Tables("eFTAFixedDistinctParent").Rows(i).Item("ParentName").ToString & "' and Row <> 'Static'"
                        For j = 0 To dvFixed.Count - 1
                            ' Only one sheet is unprotected at any time. The previous sheet is
                            ' protected again before the next one is opened, and blnSheetOpen
                            ' records that WSheet has already been set.
                            If dvFixed.Item(j).Item("SheetName").ToString = "" Then Continue For
                            If blnSheetOpen Then
                                If WSheet.Name.ToString <> dvFixed.Item(j).Item("SheetName").ToString Then
                                    WSheet.Protect(strWSheetPwd)
                                    WSheet = objWorkBook.Sheets(dvFixed.Item(j).Item("SheetName").ToString)
                                    WSheet.Unprotect(strWSheetPwd)
                                End If
                            Else
                                WSheet = objWorkBook.Sheets(dvFixed.Item(j).Item("SheetName").ToString)
                                WSheet.Unprotect(strWSheetPwd)
                                blnSheetOpen = True
                            End If
                            WSheet.Activate()
                            ' Only rows whose Row and Col are both set and which are not 'Details'
                            ' or 'Static' are written. y and z take those texts through implicit
                            ' conversion to Integer, so a non-numeric value raises an exception
                            ' and lands in the Catch block.
                            If UCase(dvFixed.Item(j).Item("Row").ToString) <> "DETAILS" And UCase(dvFixed.Item(j).Item("Row").ToString) <> "STATIC" And UCase(dvFixed.Item(j).Item("Row").ToString) <> "" And UCase(dvFixed.Item(j).Item("Col").ToString) <> "" Then
                                y = dvFixed.Item(j).Item("Row").ToString
                                z = dvFixed.Item(j).Item("Col").ToString
                                rngFormat = WSheet.Cells(y, z)
                                rngFormat.Activate()
                                strName = dvFixed.Item(j).Item("ElementName").ToString
                                ' An element that is not a column of the table is renamed through
                                ' DuplicateElement in the same way as the parent, and the element
                                ' is skipped when neither name is a column.
                                If dsMain.Tables(strParentName).Columns.Contains(strName) = False Then
                                    dvDuplicate.RowFilter = "DummyElement like '%:" & strName & "'"
                                    If dvDuplicate.Count > 0 Then

                                        strName = dvDuplicate.Item(0).Item("ActualElement")
                                        strName = Mid(strName, InStr(strName, ":", CompareMethod.Text) + 1)
                                        dvDuplicate.RowFilter = ""

                                        If dsMain.Tables(strParentName).Columns.Contains(strName) = False Then
                                            Continue For
                                        End If
                                    Else
                                        dvDuplicate.RowFilter = ""
                                        Continue For
                                    End If
                                End If
                                dvRecords.Dispose()
                                ' A fresh view for each element drops any RowFilter left by an
                                ' earlier element's Static selection.
                                dvRecords = New DataView(dsMain.Tables(strParentName))

                                ' x is the index of the record to write. With no RepeatSequence
                                ' the first record is used; RepeatSequence 3 with no Static row
                                ' gives x = 2, the third record.
                                If dvFixed.Item(j).Item("RepeatSequence").ToString = "" Then
                                    x = 0
                                Else
                                    x = CInt(dvFixed.Item(j).Item("RepeatSequence").ToString) - 1
                                    ' A Static row for the same parent and sequence switches from
                                    ' picking by position to picking by value: records are
                                    ' filtered to those whose static element equals DefaultValue,
                                    ' and the first match is used.
                                    dvFixed.RowFilter = "ParentName = '" & dsDll.Tables("eFTAFixedDistinctParent").Rows(i).Item("ParentName").ToString & "' and RepeatSequence = " & x + 1 & " and Row = 'Static' and Col ='Static'"
                                    If dvFixed.Count > 0 Then
                                        DefaultValue = dvFixed.Item(0).Item("DefaultValue").ToString
                                        strStaticElement = dvFixed.Item(0).Item("ElementName").ToString

                                        dvRecords.RowFilter = strStaticElement & " ='" & DefaultValue & "'"
                                        x = 0
                                    End If
                                    ' The Static lookup changed dvFixed's filter, so it is put
                                    ' back here, found or not, before dvFixed.Item(j) is read
                                    ' again. Without this, j would point into a different set of
                                    ' rows.
                                    dvFixed.RowFilter = "ParentName = '" & dsDll.Tables("eFTAFixedDistinctParent").Rows(i).Item("ParentName").ToString & "' and Row <> 'Static'"

                                    ' The element is skipped when the view has fewer records than
                                    ' x + 1, so reading Item(x) below stays in range.
                                    If dvRecords.Count <= x Then Continue For
                                End If
                                ' When the parent was renamed, the characters after the resolved
                                ' name's length become the record index; for example parent "Foo2"
                                ' resolved to "Foo" gives x = 2. This replaces any x chosen above,
                                ' and a non-numeric remainder makes CInt raise an exception.
                                If strParentName <> dsDll.Tables("eFTAFixedDistinctParent").Rows(i).Item("ParentName").ToString Then
                                    x = CInt(Mid(dsDll.Tables("eFTAFixedDistinctParent").Rows(i).Item("ParentName").ToString, strParentName.Length + 1))
                                    If dvRecords.Count <= x Then Continue For
                                End If

                                ' Without SplitData the raw column value is written. Otherwise the
                                ' value is translated through Enum by EnumId and EnumVal into
                                ' ComboVal, and the cell is left as it was when no Enum row
                                ' matches.
                                If dvFixed.Item(j).Item("SplitData").ToString = "" Then
                                    rngFormat.Value = dvRecords.Item(x).Item(strName)
                                Else
                                    dvEnum.RowFilter = "EnumId='" & dvFixed.Item(j).Item("Enum").ToString & "' and EnumVal ='" & dvRecords.Item(x).Item(strName) & "'"
                                    If dvEnum.Count > 0 Then
                                        rngFormat.Value = dvEnum.Item(0).Item("ComboVal").ToString
                                    End If
                                    dvEnum.RowFilter = ""
                                End If
                            End If
                            ' Puts back the per-parent filter after each element; the Continue For
                            ' paths above already leave dvFixed in this state.
                            dvFixed.RowFilter = "ParentName = '" & dsDll.Tables("eFTAFixedDistinctParent").Rows(i).Item("ParentName").ToString & "' and Row <> 'Static'"
                        Next
                    End If
                End If
            Next

            ''''' Varaible table data copied
            ProgressBar1.Maximum = dsDll.Tables("eFTAVariableDistinctParent").Rows.Count
            ProgressBar1.Value = 0
            lblStatusConvertFile.Visible = True
            lblStatusConvertFile.Text = "Copying XML Data to Excel"
            Application.DoEvents()

            For i = 0 To dsDll.Tables("eFTAVariableDistinctParent").Rows.Count - 1

                ' Set when the parent reaches its table through DuplicateElement in either
                ' direction, meaning several mapping parents share one table; only then is an id
                ' column looked up and are used rows marked with -1 afterwards.
                Dim blnVariable As Boolean = False
                strParentName = dsDll.Tables("eFTAVariableDistinctParent").Rows(i).Item("ParentName").ToString

                If Not dsMain.Tables.Contains(strParentName) Then
                    dvDuplicate.RowFilter = "DummyElement like '%:" & strParentName & "'"
                    If dvDuplicate.Count > 0 Then
                        strParentName = dvDuplicate.Item(0).Item("ActualElement")
                        strParentName = Mid(strParentName, InStr(strParentName, ":", CompareMethod.Text) + 1)
                        blnVariable = True
                        dvDuplicate.RowFilter = ""
                    Else
                        dvDuplicate.RowFilter = ""
                        ' For the forms 3CA-3CD and 3CB-3CD, BusCode is read from the table
                        ' Form3CDNatureOfBus, with blnVariable left False.
                        If strParentName = "BusCode" And (strFormNo = "3CA-3CD" Or strFormNo = "3CB-3CD") Then
                            strParentName = "Form3CDNatureOfBus"
                        Else
                            GoTo LastVariableParent
                        End If
                    End If
                Else
                    ' A parent that exists directly but is also some ActualElement shares its
                    ' table with other mapping parents, so it is treated as variable as well.
                    dvDuplicate.RowFilter = "ActualElement like '%:" & strParentName & "'"
                    If dvDuplicate.Count > 0 Then
                        blnVariable = True
                    End If
                    dvDuplicate.RowFilter = ""
                End If

                ProgressBar1.Value = ProgressBar1.Value + 1
                lblStatusConvertFile.Text = "Copying XML Data to Excel : " & strParentName
                strForeignName = ""

                If dsMain.Tables.Contains(strParentName) Then

                    If dsMain.Tables(strParentName).Rows.Count > 0 Then

                        dvRecords.Dispose()
                        dvRecords = New DataView(dsMain.Tables(strParentName))
                        ' Defaults to every row of the table, and is replaced when an id column
                        ' narrows the rows.
                        intActualCount = dvRecords.Count
                        If blnVariable Then
                            ' The foreign key column is built from the mapped parent of the
                            ' original name: its ActualElement plus "_Id", cut after the first
                            ' colon, so ActualElement "p:Bar" gives "Bar_Id".
                            dvParentMapping.RowFilter = "ChildName = '" & dsDll.Tables("eFTAVariableDistinctParent").Rows(i).Item("ParentName").ToString & "'"
                            If dvParentMapping.Count > 0 Then
                                strForeignName = dvParentMapping.Item(0).Item("ParentName").ToString


                                dvDuplicate.RowFilter = "DummyElement like '%:" & dvParentMapping.Item(0).Item("ParentName").ToString & "'"
                                If dvDuplicate.Count > 0 Then
                                    strForeignKeyColumn = dvDuplicate.Item(0).Item("ActualElement").ToString & "_Id"
                                    strForeignKeyColumn = Mid(strForeignKeyColumn, InStr(strForeignKeyColumn, ":", CompareMethod.Text) + 1)
                                Else
                                    strForeignKeyColumn = ""
                                End If
                                dvDuplicate.RowFilter = ""
                            Else
                                strForeignKeyColumn = ""
                            End If
                            dvParentMapping.RowFilter = ""
                        Else
                            strForeignKeyColumn = ""
                        End If

                        ' Only rows whose id is still at least 0 are counted, since rows used by
                        ' earlier parents were set to -1. A child takes its mapped parent's stored
                        ' count when the parent has one, and the parent is skipped when the id
                        ' column is absent.
                        If strForeignKeyColumn <> "" Then
                            If dsMain.Tables(strParentName).Columns.Contains(strForeignKeyColumn) Then

                                dvRecords.RowFilter = strForeignKeyColumn & " >=0"
                                If hshRowCount.ContainsKey(strForeignName) Then
                                    intActualCount = hshRowCount.Item(strForeignName)
                                Else
                                    intActualCount = dvRecords.Count
                                End If
                                ' The distinct-parent query groups by ParentName, so each name
                                ' reaches this Add once.
                                hshRowCount.Add(dsDll.Tables("eFTAVariableDistinctParent").Rows(i).Item("ParentName").ToString, intActualCount)

                            Else
                                GoTo LastVariableParent
                            End If
                        End If

                        ' The repeat sequences to run come from this parent's non-IsRepeat Details
                        ' rows sorted by RepeatSequence. At least one such row is needed, and
                        ' RepeatSequence must be numeric for CInt.
                        dvVar.RowFilter = "ParentName = '" & dsDll.Tables("eFTAVariableDistinctParent").Rows(i).Item("ParentName").ToString & "' and (IsRepeat ='' or IsRepeat is null) "
                        dvVar.Sort = "RepeatSequence asc"

                        iLastRow = dvVar.Item(dvVar.Count - 1).Item("RepeatSequence")
                        intFirstSequence = CInt(dvVar.Item(0).Item("RepeatSequence").ToString) - 1

                        ' When no id column came from DuplicateElement, it falls back to the
                        ' mapped parent's name plus "_Id"; with no mapping there is no id
                        ' filtering.
                        dvParentMapping.RowFilter = "ChildName = '" & dsDll.Tables("eFTAVariableDistinctParent").Rows(i).Item("ParentName").ToString & "'"


                        If dvParentMapping.Count > 0 Then
                            strForeignName = dvParentMapping.Item(0).Item("ParentName").ToString
                            If (strForeignKeyColumn = "") Then
                                strForeignKeyColumn = strForeignName & "_Id"
                            End If
                        Else
                            strForeignName = ""
                            strForeignKeyColumn = ""
                        End If


                        ' The bound iLastRow - 1 is evaluated once when the loop starts, so
                        ' reusing iLastRow as the row counter further down does not change how
                        ' many sequences run. If RepeatSequence runs from 2 to 4, intSequence takes
                        ' 1 to 3, and each pass matches RepeatSequence = intSequence + 1.
                        For intSequence = intFirstSequence To iLastRow - 1

                            ' Narrows dvVar to this sequence's mapping rows, and a sequence with
                            ' none is skipped.
                            dvVar.RowFilter = "ParentName = '" & dsDll.Tables("eFTAVariableDistinctParent").Rows(i).Item("ParentName").ToString & "' and (IsRepeat ='' or IsRepeat is null)  and RepeatSequence = " & intSequence + 1


                            If dvVar.Count = 0 Then
                                GoTo LastRepeatSequence
                            End If

                            ' BusCode for 3CA-3CD or 3CB-3CD, and UniqueId or UniqueId1 for 3CEB,
                            ' keep the current record filter. Any other parent with a missing id
                            ' column writes nothing for this sequence, and its count becomes 0.
                            If strForeignKeyColumn <> "" Then

                                If (dsDll.Tables("eFTAVariableDistinctParent").Rows(i).Item("ParentName").ToString = "BusCode" And (strFormNo = "3CA-3CD" Or strFormNo = "3CB-3CD")) Then
                                ElseIf (dsDll.Tables("eFTAVariableDistinctParent").Rows(i).Item("ParentName").ToString = "UniqueId1" Or dsDll.Tables("eFTAVariableDistinctParent").Rows(i).Item("ParentName").ToString = "UniqueId") And (strFormNo = "3CEB") Then

                                ElseIf dvRecords.Table.Columns.Contains(strForeignKeyColumn) = True Then
                                    ' Child rows belong to this sequence when their parent id
                                    ' equals the 0-based intSequence value.
                                    dvRecords.RowFilter = strForeignKeyColumn & " = " & intSequence
                                Else
                                    dvRecords.RowFilter = "1=2"
                                    intActualCount = dvRecords.Count
                                    GoTo LastRepeatSequence
                                End If


                            End If


                            ' In these cases a Static row for this sequence picks records by
                            ' DefaultValue, replacing the id filter set above, but only when its
                            ' element is a column of the table.
                            If dvVar.Item(0).Item("Field1").ToString = "EX1" Or strForeignKeyColumn = "" Or (strFormNo = "3CEB" And dsDll.Tables("eFTAVariableDistinctParent").Rows(i).Item("ParentName").ToString = "UniqueId") Or dvVar.Item(0).Item("Field3").ToString = "HasDefault" Then
                                dvVar.RowFilter = "ParentName = '" & dsDll.Tables("eFTAVariableDistinctParent").Rows(i).Item("ParentName").ToString & "' and (IsRepeat ='' or IsRepeat is null) and Col ='Static' and RepeatSequence = " & intSequence + 1
                                If dvVar.Count > 0 Then
                                    If dvRecords.Table.Columns.Contains(dvVar.Item(0).Item("ElementName").ToString) Then
                                        dvRecords.RowFilter = dvVar.Item(0).Item("ElementName").ToString & " = '" & dvVar.Item(0).Item("DefaultValue").ToString & "'"
                                    End If
                                End If
                                ' Restores dvVar to every row of the sequence; any Static rows it
                                ' includes are skipped when cells are written because their Col is
                                ' 'Static'.
                                dvVar.RowFilter = "ParentName = '" & dsDll.Tables("eFTAVariableDistinctParent").Rows(i).Item("ParentName").ToString & "' and (IsRepeat ='' or IsRepeat is null) " & " and RepeatSequence = " & intSequence + 1
                            End If

                            ' These form-specific filters run after the generic ones and override
                            ' them for the parents they name.
                            If strFormNo = "3CA-3CD" Or strFormNo = "3CB-3CD" Then
                                If dsDll.Tables("eFTAVariableDistinctParent").Rows(i).Item("ParentName").ToString = "Form3cdDebitPlTotAllw" Then
                                    ' Sequence 0 gets the records that have an Allowable value and
                                    ' every later sequence gets the records without one.
                                    If intSequence = 0 Then
                                        dvRecords.RowFilter = "Allowable <> '' and Allowable is not null"
                                    Else
                                        dvRecords.RowFilter = "Allowable = '' or Allowable is  null"
                                    End If

                                ElseIf dsMain.Tables("Form_Details").Rows(0).Item("AssessmentYear").ToString = "2013" And dsDll.Tables("eFTAVariableDistinctParent").Rows(i).Item("ParentName").ToString = "Form3cdProfGainsTax" Then
                                    If intSequence = 1 Then
                                        dvRecords.RowFilter = "NameOfParty <> '' and NameOfParty is not null"
                                    ElseIf intSequence = 0 Then
                                        dvRecords.RowFilter = "NameOfParty = '' or NameOfParty is null"
                                    End If

                                    'For  a.y 2013-14 form 3cd changed as table have  added changes not implemented
                                ElseIf dsDll.Tables("eFTAVariableDistinctParent").Rows(i).Item("ParentName").ToString = "Form3cdTradeRawProdDet" Then
                                    ' The next parent in the distinct list is read as the inner
                                    ' table, so this parent needs a following entry whose table
                                    ' exists in dsMain.
                                    dvinside = New DataView(dsMain.Tables(dsDll.Tables("eFTAVariableDistinctParent").Rows(i + 1).Item("ParentName")))
                                    dvVar.RowFilter = "ParentName = '" & dsDll.Tables("eFTAVariableDistinctParent").Rows(i + 1).Item("ParentName").ToString & "' and (IsRepeat ='' or IsRepeat is null) and Col ='Static' and RepeatSequence = " & intSequence + 1
                                    If dvVar.Count > 0 Then

                                        ' Inner rows matching that parent's Static DefaultValue
                                        ' give their second column, joined with commas, and
                                        ' records are kept when <parent>_Id is in that list; for
                                        ' example values 0 and 2 give "Form3cdTradeRawProdDet_Id
                                        ' In (0,2)". With no Static row the earlier filter stays.
                                        dvinside.RowFilter = dvVar.Item(0).Item("ElementName").ToString & " = '" & dvVar.Item(0).Item("DefaultValue").ToString & "'"
                                        If dvinside.Count > 0 Then
                                            For b = 0 To dvinside.Count - 1
                                                If b = 0 Then
                                                    strIdList = dvinside(b).Item(1)
                                                Else
                                                    strIdList = strIdList & "," & dvinside(b).Item(1)
                                                End If

                                            Next

                                            dvRecords.RowFilter = dsDll.Tables("eFTAVariableDistinctParent").Rows(i).Item("ParentName").ToString & "_Id In (" & strIdList & ")"
                                        Else
                                            dvRecords.RowFilter = "1=2"
                                            intActualCount = dvRecords.Count
                                            GoTo LastRepeatSequence
                                        End If
                                    End If
                                    dvinside.Dispose()
                                    dvVar.RowFilter = "ParentName = '" & dsDll.Tables("eFTAVariableDistinctParent").Rows(i).Item("ParentName").ToString & "' and (IsRepeat ='' or IsRepeat is null) " & " and RepeatSequence = " & intSequence + 1

                                ElseIf dsDll.Tables("eFTAVariableDistinctParent").Rows(i).Item("ParentName").ToString = "Additions" Or dsDll.Tables("eFTAVariableDistinctParent").Rows(i).Item("ParentName").ToString = "Deductions" Then
                                    ' Additions and Deductions get every record in every sequence.
                                    dvRecords.RowFilter = ""
                                ElseIf dvVar.Item(0).Item("Field3").ToString = "ReferPK" And strForeignKeyColumn <> "" Then
                                    If dvRecords.Table.Columns.Contains(strForeignKeyColumn) Then
                                        dvRecords.RowFilter = strForeignKeyColumn & ">=0"
                                    Else
                                        dvRecords.RowFilter = "1=2"
                                        intActualCount = dvRecords.Count
                                        GoTo LastRepeatSequence
                                    End If
                                ElseIf dsDll.Tables("eFTAVariableDistinctParent").Rows(i).Item("ParentName").ToString = "AddressDetails" Or dsDll.Tables("eFTAVariableDistinctParent").Rows(i).Item("ParentName").ToString = "AddressDetails1" Then
                                    Dim strIds As String
                                    ' Dropping the last three characters turns the id column name
                                    ' into its table name, for example "Foo_Id" becomes "Foo".
                                    ' This needs strForeignKeyColumn to hold at least three
                                    ' characters.
                                    dvVar.RowFilter = "ParentName = '" & Mid(strForeignKeyColumn, 1, strForeignKeyColumn.Length - 3) & "' and Col ='Static' and RepeatSequence =  " & intSequence + 1
                                    dvinside = New DataView(dsMain.Tables(Mid(strForeignKeyColumn, 1, strForeignKeyColumn.Length - 3)))

                                    If dvVar.Count > 0 Then

                                        ' Parent rows matching the Static DefaultValue supply
                                        ' their id values, and the address records with those ids
                                        ' are kept; with no match the sequence writes nothing.
                                        dvinside.RowFilter = dvVar.Item(0).Item("ElementName").ToString & " = '" & dvVar.Item(0).Item("DefaultValue").ToString & "'"
                                        If dvinside.Count > 0 Then

                                            For b = 0 To dvinside.Count - 1

                                                If b = 0 Then
                                                    strIds = dvinside(b).Item(strForeignKeyColumn)

                                                Else

                                                    strIds = strIds & "," & dvinside(b).Item(strForeignKeyColumn)
                                                End If


                                            Next
                                            dvRecords.RowFilter = strForeignKeyColumn & " In (" & strIds & ")"
                                        Else
                                            dvRecords.RowFilter = "1=2"
                                            intActualCount = dvRecords.Count
                                            GoTo LastRepeatSequence
                                        End If


                                    End If
                                    dvinside.Dispose()
                                    dvVar.RowFilter = "ParentName = '" & dsDll.Tables("eFTAVariableDistinctParent").Rows(i).Item("ParentName").ToString & "' and (IsRepeat ='' or IsRepeat is null) " & " and RepeatSequence = " & intSequence + 1
                                End If

                            ElseIf strFormNo = "3CEB" And dsDll.Tables("eFTAVariableDistinctParent").Rows(i).Item("ParentName").ToString = "Transactions" Then
                                Dim dvuniqueid As DataView
                                Dim strIds As String
                                dvuniqueid = New DataView(dsMain.Tables("UniqueId"))

                                ' The SheetName is read from the current dvVar before the new
                                ' filter applies, because the filter string is built first, so the
                                ' UniqueId Static row must be on the same sheet as this sequence.
                                dvVar.RowFilter = "ParentName = 'UniqueId' and  Col ='Static' and SheetName = '" & dvVar.Item(0).Item("SheetName").ToString & "'"


                                If dvVar.Count > 0 Then
                                    ' UniqueId rows matching DefaultValue give their third column
                                    ' as ids, and Transactions records are kept when
                                    ' Transactions_Id is in that list.
                                    dvuniqueid.RowFilter = dvVar.Item(0).Item("ElementName").ToString & " = '" & dvVar.Item(0).Item("DefaultValue").ToString & "'"
                                    If dvuniqueid.Count > 0 Then

                                        For b = 0 To dvuniqueid.Count - 1

                                            If b = 0 Then
                                                strIds = dvuniqueid(b).Item(2)

                                            Else

                                                strIds = strIds & "," & dvuniqueid(b).Item(2)
                                            End If


                                        Next
                                        dvRecords.RowFilter = dsDll.Tables("eFTAVariableDistinctParent").Rows(i).Item("ParentName").ToString & "_Id In (" & strIds & ")"
                                    Else
                                        dvRecords.RowFilter = "1=2"
                                        intActualCount = dvRecords.Count
                                        GoTo LastRepeatSequence
                                    End If


                                End If
                                dvuniqueid.Dispose()
                                dvVar.RowFilter = "ParentName = '" & dsDll.Tables("eFTAVariableDistinctParent").Rows(i).Item("ParentName").ToString & "' and (IsRepeat ='' or IsRepeat is null) " & " and RepeatSequence = " & intSequence + 1

                            End If
                            ' The final count for this sequence comes from whichever filters
                            ' applied, and it also sets how many rows are marked -1 after the
                            ' loop.
                            intActualCount = dvRecords.Count
                            ' Each sequence starts writing at the StartRow of its own first
                            ' mapping row, which must be numeric.
                            intStartRow = CInt(dvVar.Item(0).Item("StartRow").ToString)
                            iLastRow = -1
                            ' Record x goes to sheet row intStartRow + x; for example StartRow 10
                            ' puts the third record on row 12.
                            For x = 0 To intActualCount - 1
                                iLastRow = iLastRow + 1
                                y = x
                                ' Sheet switching works as in the fixed pass, so only the sheet
                                ' being written is unprotected.
                                For j = 0 To dvVar.Count - 1
                                    If dvVar.Item(j).Item("SheetName").ToString = "" Then Continue For
                                    If blnSheetOpen Then
                                        If WSheet.Name.ToString <> dvVar.Item(j).Item("SheetName").ToString Then
                                            WSheet.Protect(strWSheetPwd)
                                            WSheet = objWorkBook.Sheets(dvVar.Item(j).Item("SheetName").ToString)
                                            WSheet.Unprotect(strWSheetPwd)
                                        End If
                                    Else
                                        WSheet = objWorkBook.Sheets(dvVar.Item(j).Item("SheetName").ToString)
                                        WSheet.Unprotect(strWSheetPwd)
                                        blnSheetOpen = True
                                    End If
                                    WSheet.Activate()
                                    ' Only Details rows with a real column are written; Static
                                    ' rows carry selectors and no cell.
                                    If UCase(dvVar.Item(j).Item("Row").ToString) = "DETAILS" And UCase(dvVar.Item(j).Item("Col").ToString) <> "" And UCase(dvVar.Item(j).Item("Col").ToString) <> "STATIC" Then
                                        z = dvVar.Item(j).Item("Col").ToString
                                        rngFormat = WSheet.Cells(iLastRow + intStartRow, z)
                                        rngFormat.Activate()
                                        ' A mapped element is written raw or through the Enum
                                        ' table, as in the fixed pass.
                                        If dsMain.Tables(strParentName).Columns.Contains(dvVar.Item(j).Item("ElementName").ToString) Then
                                            If dvVar.Item(j).Item("SplitData").ToString = "" Then
                                                rngFormat.Value = dvRecords.Item(y).Item(dvVar.Item(j).Item("ElementName").ToString)
                                            Else
                                                dvEnum.RowFilter = "EnumId='" & dvVar.Item(j).Item("Enum").ToString & "' and EnumVal ='" & dvRecords.Item(y).Item(dvVar.Item(j).Item("ElementName").ToString) & "'"
                                                If dvEnum.Count > 0 Then
                                                    rngFormat.Value = dvEnum.Item(0).Item("ComboVal").ToString
                                                End If
                                                dvEnum.RowFilter = ""
                                            End If
                                        Else
                                            ' When the element is not a column, BusCode reads a
                                            ' column named after its ParentName, and 3CEB
                                            ' SectionCode reads ParentName plus "1"; any other
                                            ' such element is left blank.
                                            If dsDll.Tables("eFTAVariableDistinctParent").Rows(i).Item("ParentName").ToString = "BusCode" And (strFormNo = "3CA-3CD" Or strFormNo = "3CB-3CD") Then
                                                If dvRecords.Table.Columns.Contains(dvVar.Item(j).Item("ParentName").ToString) Then
                                                    rngFormat.Value = dvRecords.Item(y).Item(dvVar.Item(j).Item("ParentName").ToString)
                                                End If
                                            ElseIf dsDll.Tables("eFTAVariableDistinctParent").Rows(i).Item("ParentName").ToString = "SectionCode" And strFormNo = "3CEB" Then
                                                If dvRecords.Table.Columns.Contains(dvVar.Item(j).Item("ParentName").ToString & "1") Then
                                                    rngFormat.Value = dvRecords.Item(y).Item(dvVar.Item(j).Item("ParentName").ToString & "1")
                                                End If
                                            End If
                                        End If
                                    End If
                                Next
                            Next
' Sequences that end early jump here and go on to the next RepeatSequence.
LastRepeatSequence:
                        Next
                        If blnVariable Then
                            ' Used rows get -1 in the id column so that later ">=0" filters skip
                            ' them. The view's filter excludes -1, so each assignment drops row 0
                            ' from the view, and the loop marks the first intActualCount rows one
                            ' after another.
                            If dvRecords.Table.Columns.Contains(strForeignKeyColumn) Then dvRecords.RowFilter = strForeignKeyColumn & " >=0"
                            ' intActualCount comes from the last sequence that ran, or is 0 when
                            ' that sequence ended on an empty filter.
                            For x = 0 To intActualCount - 1
                                If dvRecords.Table.Columns.Contains(strForeignKeyColumn) Then
                                    dvRecords(0).Item(strForeignKeyColumn) = -1
                                End If
                            Next
                        End If
                    End If
                End If
' Parents with no usable table or id column jump here and go on to the next parent.
LastVariableParent:
            Next

            dvFixed.RowFilter = ""
            dvFixed.RowFilter = "Row <> 'Static'"
            ' Protects the last sheet written, so every sheet the passes touched ends protected
            ' before the save.
            WSheet.Protect(strWSheetPwd)
            ' The workbook is left showing the first non-Static fixed mapping's sheet and cell,
            ' and it is saved with that selection.
            WSheet = objWorkBook.Sheets(dvFixed.Item(0).Item("SheetName").ToString)
            WSheet.Activate()
            rngFormat = WSheet.Cells(CInt(dvFixed.Item(0).Item("Row").ToString), CInt(dvFixed.Item(0).Item("Col").ToString))
            rngFormat.Activate()

            ' The workbook is saved before KillProcess stops Excel.
            objWorkBook.Save()
            'Kill the Excel process started for the conversion
            KillProcess()

            ' dsMain and dsDll are disposed here, so they must be loaded again before this method
            ' can run another time.
            dvFixed.Dispose()
            dvVar.Dispose()
            dvDuplicate.Dispose()
            dvRecords.Dispose()
            dvParentMapping.Dispose()
            dvSheetName.Dispose()
            dsMain.Dispose()
            dsDll.Dispose()
            ProgressBar1.Visible = False
            lblStatusConvertFile.Text = ""
            lblStatusConvertFile.Visible = False
        Catch ex As Exception
            ' On any failure Excel is stopped and the datasets are disposed without saving. The
            ' End statement after these calls then ends the whole application.
            MessageBox.Show("XML To Excel :-" & ex.Message, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
            'Kill the Excel process started for the conversion
            KillProcess()
            dvSheetName.Dispose()
            dsMain.Dispose()
            dsDll.Dispose()
            End
        End Try
    End Sub

#End Region


End Class
