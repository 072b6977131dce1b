' Checks an open Excel workbook against cross-cell and cross-sheet rules and records each failure
' in an error view. The rules come from the SpecialValidation table of dsDll and are run one
' ExpressionGroupId at a time. In each rule, one sheet cell decides whether the rule applies, and
' the rule then checks that cell or its column against a lookup cell or lookup column. Single
' cells are read through Excel interop on objWorkBook, while column scans read the same sheets
' from the dsExcel tables. Failures go into dtTempView as a message and a comma-separated row
' list, and the function returns True when any rule failed.
Option Strict Off
Option Explicit On
Imports Microsoft.Win32
Imports Microsoft.Office.Interop
Imports SoftLicensingLib
Imports SoftLicensingService

Partial Public Class frmMainForm
    Inherits System.Windows.Forms.Form

#Region "------------Special Validation------------"

    ''' <summary>
    ''' Returns True when at least one rule failed. Rules with no LogicalCondition, or with SUM, are
    ''' reported one at a time. Rules chained with AND or OR are combined and reported once, at
    ''' GroupDone. If any step throws, the Catch block ends the application.
    ''' </summary>
    Private Function SpecialValidation() As Boolean

        ' Each rule row is read through this view. The filter set in the loop below narrows it to
        ' one group.
        Dim dvtemp As New DataView(dsDll.Tables("SpecialValidation"))
        ' blnerr is the failure of the current rule. blnLErr is the group's running result.
        ' ErrorFlg holds the result of the previous matched rule in the group, for the AND/OR
        ' combining. blnSheetSet means oWksht already holds a sheet, so a later rule on the same
        ' sheet can reuse it.
        Dim blnerr, blnRuleFailed, ErrorFlg, blnLErr, blnSheetSet As Boolean
        blnerr = False
        blnRuleFailed = False

        ' These are declared As Object, so member calls such as Name and value are late-bound.
        ' Option Strict Off permits this, and the CType casts to Excel types are stored back as
        ' Object.
        Dim rngc, rngL As Object
        Dim oWksht, oWkshtLookUp As Object
        Dim theConditionValue, strErrDetails, strErrRows As String
        Try

            ' Group ids are visited from 1 to intMaxExpressionId. Each id needs at least one rule
            ' row, because dvtemp(0) is read at GroupDone after the inner loop.
            For i As Integer = 1 To intMaxExpressionId

                ' No Sort is set, so the rows keep the order of the table. The AND/OR step below
                ' reads the previous row's LogicalCondition, so that order decides how the results
                ' are chained.
                dvtemp.RowFilter = "ExpressionGroupId =" & i
                ' blnLErr and ErrorFlg start each group as False, so no result carries over from
                ' the previous group.
                blnLErr = False
                ErrorFlg = False
                For idx As Integer = 0 To dvtemp.Count - 1

                    ' A Unique rule is handed whole to CheckUniqueValue, and a True result counts
                    ' as a failure. The lookup arguments are passed only when a LookupSheet is
                    ' named; otherwise the flag is False and zeros are passed.
                    If dvtemp(idx).Item("ConditionValue").ToString = "Unique" Then
                        If dvtemp(idx).Item("LookupSheet").ToString = "" Then
                            blnLErr = CheckUniqueValue(dvtemp(idx).Item("ExcelSheet").ToString, CInt(dvtemp(idx).Item("Column").ToString), CInt(dvtemp(idx).Item("Row").ToString), dvtemp(idx).Item("Message").ToString, False, 0, 0)
                        Else
                            blnLErr = CheckUniqueValue(dvtemp(idx).Item("ExcelSheet").ToString, CInt(dvtemp(idx).Item("Column").ToString), CInt(dvtemp(idx).Item("Row").ToString), dvtemp(idx).Item("Message").ToString, True, CInt(dvtemp(idx).Item("LookupColumn").ToString), CInt(dvtemp(idx).Item("LookupRow").ToString))
                        End If
                        If blnLErr = True Then
                            blnRuleFailed = True
                        End If
                    Else
                        ' The worksheet is fetched again only when this rule names a different
                        ' sheet from the one already held.
                        If blnSheetSet Then
                            If oWksht.Name.ToString <> dvtemp(idx).Item("ExcelSheet").ToString Then
                                oWksht = CType(objWorkBook.Sheets(dvtemp(idx).Item("ExcelSheet").ToString), Excel.Worksheet)
                            End If
                        Else
                            oWksht = CType(objWorkBook.Sheets(dvtemp(idx).Item("ExcelSheet").ToString), Excel.Worksheet)
                            blnSheetSet = True
                        End If
                        ' Every rule that is not Unique needs a LookupSheet name, because that
                        ' sheet is fetched here before any branch decides whether it is used.
                        oWkshtLookUp = CType(objWorkBook.Sheets(dvtemp(idx).Item("LookupSheet").ToString), Excel.Worksheet)
                        ' Cells takes the 1-based Row and Column of the rule, so Row 5 and Column
                        ' 3 is the cell C5.
                        rngc = CType(oWksht.Cells(CInt(dvtemp(idx).Item("Row").ToString), CInt(dvtemp(idx).Item("Column").ToString)), Excel.Range)
                        ' These named conditions copy the cell's own value, so the match test
                        ' below lets the rule through, and the branch for that condition does the
                        ' real check.
                        If dvtemp(idx).Item("ConditionValue").ToString = "Not IN" Then
                            theConditionValue = rngc.value
                        ElseIf dvtemp(idx).Item("ConditionValue").ToString = ">" Then
                            theConditionValue = rngc.value
                        ElseIf dvtemp(idx).Item("ConditionValue").ToString = ">100" Then
                            theConditionValue = rngc.value
                        ElseIf dvtemp(idx).Item("ConditionValue").ToString = ">99" Then
                            theConditionValue = rngc.value
                        ElseIf dvtemp(idx).Item("ConditionValue").ToString = "<>" Then
                            theConditionValue = rngc.value
                        ElseIf dvtemp(idx).Item("ConditionValue").ToString = "=""""" Then
                            theConditionValue = ""
                            Try
                                If rngc.value.ToString <> Nothing Then
                                    Continue For
                                End If
                            Catch ex As Exception
                                If rngc.value <> Nothing Then
                                    Continue For
                                End If
                            End Try
                        ElseIf dvtemp(idx).Item("ConditionValue").ToString = "<>""""" Then
                            theConditionValue = rngc.value
                        ElseIf dvtemp(idx).Item("ConditionValue").ToString = "A" Then
                            theConditionValue = rngc.value
                        ElseIf Mid(dvtemp(idx).Item("ConditionValue").ToString, 1, 1) = ">" Or Mid(dvtemp(idx).Item("ConditionValue").ToString, 1, 1) = "<" Or Mid(dvtemp(idx).Item("ConditionValue").ToString, 1, 1) = "=" Then

                            ' Two-character operators >= and <= take their threshold from the
                            ' third character on. For example, "<=10" gives Val("10") = 10.
                            If Mid(dvtemp(idx).Item("ConditionValue").ToString, 2, 1) = "=" Then
                                theConditionValue = Mid(dvtemp(idx).Item("ConditionValue").ToString, 3)
                                If Mid(dvtemp(idx).Item("ConditionValue").ToString, 1, 2) = ">=" And rngc.value >= Val(theConditionValue) Then
                                    theConditionValue = rngc.value
                                ElseIf Mid(dvtemp(idx).Item("ConditionValue").ToString, 1, 2) = "<=" And rngc.value <= Val(theConditionValue) Then
                                    theConditionValue = rngc.value
                                Else
                                    theConditionValue = rngc.value
                                    theConditionValue = theConditionValue & "@@"
                                End If
                            Else
                                ' One-character operators take their threshold from the second
                                ' character on. For example, with "<5" and a cell of 7 the test 7
                                ' < 5 fails, so the value becomes "7@@" and the rule does not
                                ' apply.
                                theConditionValue = Mid(dvtemp(idx).Item("ConditionValue").ToString, 2)
                                If Mid(dvtemp(idx).Item("ConditionValue").ToString, 1, 1) = ">" And rngc.value > Val(theConditionValue) Then
                                    theConditionValue = rngc.value
                                ElseIf Mid(dvtemp(idx).Item("ConditionValue").ToString, 1, 1) = "<" And rngc.value < Val(theConditionValue) Then
                                    theConditionValue = rngc.value
                                ElseIf Mid(dvtemp(idx).Item("ConditionValue").ToString, 1, 1) = "=" And rngc.value = Val(theConditionValue) Then
                                    theConditionValue = rngc.value
                                Else
                                    theConditionValue = rngc.value
                                    theConditionValue = theConditionValue & "@@"
                                End If
                            End If

                        Else
                            ' Any other ConditionValue is matched literally against the cell text.
                            ' For example, "Yes" applies the rule only when the cell reads Yes.
                            theConditionValue = dvtemp(idx).Item("ConditionValue").ToString
                        End If
                        ' Named conditions were given the cell's own value above, so they always
                        ' match here. A failed numeric comparison carries the "@@" suffix and
                        ' never matches, so the rule is skipped. For example, ConditionValue
                        ' ">=18" with a cell of 16 gives "16@@" against "16", which does not
                        ' match; with a cell of 20 it gives "20", which matches. CStr reads the
                        ' cell as the assignments above did, and an empty cell as "".
                        If (CStr(rngc.value) = theConditionValue) Then
                            ' The single lookup cell is read by the branches that check one cell.
                            ' The column scans below use the dsExcel tables instead.
                            rngL = CType(oWkshtLookUp.Cells(CInt(dvtemp(idx).Item("LookupRow").ToString), CInt(dvtemp(idx).Item("LookupColumn").ToString)), Excel.Range)
                            ' An Expression of ="" makes the rule require a value in the lookup
                            ' sheet.
                            If (dvtemp(idx).Item("Expression").ToString = "=""""") Then
                                ' In Details mode, every data row from LookupRow down is checked
                                ' rather than one cell. The results are reset first, so that rows
                                ' found by earlier rules are not mixed into this list.
                                If (dvtemp(idx).Item("LogicalCondition").ToString = "Details") Then
                                    blnerr = False
                                    blnLErr = False
                                    strErrDetails = ""
                                    strErrRows = ""
                                    ' DataTable row m of a dsExcel table stands for sheet row m +
                                    ' 2, and column c for item c - 1. So with LookupRow 4 the scan
                                    ' starts at m = 2, and a failing m is reported as row 4.
                                    For m As Integer = CDbl(dvtemp(idx).Item("LookupRow").ToString) - 2 To dsExcel.Tables(dvtemp(idx).Item("LookupSheet").ToString).Rows.Count - 1
                                        ' The rule sheet's cell in the rule Column is read on the
                                        ' same sheet row as the lookup row being checked.
                                        rngc = CType(oWksht.Cells(m + 2, CInt(dvtemp(idx).Item("Column").ToString)), Excel.Range)
                                        ' The scan ends at the first row whose first column is
                                        ' empty in the lookup table, so any rows below a gap are
                                        ' not checked.
                                        If (dsExcel.Tables(dvtemp(idx).Item("LookupSheet").ToString).Rows(m).Item(0).ToString = "") Then
                                            Exit For
                                        ElseIf dvtemp(idx).Item("ConditionValue").ToString = "=""""" Then
                                            ' The error is raised when both the rule cell and the
                                            ' lookup cell are empty. CStr of an empty cell
                                            ' compared with Nothing counts as empty, because VB
                                            ' string comparison treats Nothing as "".
                                            If CStr(rngc.value) = Nothing And dsExcel.Tables(dvtemp(idx).Item("LookupSheet").ToString).Rows(m).Item(CInt(dvtemp(idx).Item("LookupColumn").ToString) - 1).ToString = "" Then
                                                blnerr = True
                                                blnLErr = True
                                                strErrDetails = dvtemp(idx).Item("Message").ToString
                                                If strErrRows = "" Then
                                                    ' Option Strict Off turns the row number into text.
                                                    ' Later rows are added with commas, so failures on
                                                    ' rows 5 and 7 give "5,7".
                                                    strErrRows = m + 2
                                                Else
                                                    strErrRows = strErrRows & "," & m + 2
                                                End If
                                            End If
                                        ElseIf dvtemp(idx).Item("ConditionValue").ToString = "<>""""" Then
                                            ' The error is raised when the lookup cell is empty
                                            ' but the rule cell holds a value. The Try/Catch pair
                                            ' handles an empty rule cell, whose value is Nothing,
                                            ' the same way as at the top of the loop.
                                            If (dsExcel.Tables(dvtemp(idx).Item("LookupSheet").ToString).Rows(m).Item(CInt(dvtemp(idx).Item("LookupColumn").ToString) - 1).ToString = "") Then
                                                Try
                                                    If rngc.value.ToString <> Nothing Then
                                                        blnerr = True
                                                        blnLErr = True
                                                        strErrDetails = dvtemp(idx).Item("Message").ToString
                                                        If strErrRows = "" Then
                                                            strErrRows = m + 2
                                                        Else
                                                            strErrRows = strErrRows & "," & m + 2
                                                        End If
                                                    End If
                                                Catch ex As Exception
                                                    If rngc.value <> Nothing Then
                                                        blnerr = True
                                                        blnLErr = True
                                                        strErrDetails = dvtemp(idx).Item("Message").ToString
                                                        If strErrRows = "" Then
                                                            strErrRows = m + 2
                                                        Else
                                                            strErrRows = strErrRows & "," & m + 2
                                                        End If
                                                    End If
                                                End Try
                                            End If
                                        ElseIf rngc.value = dvtemp(idx).Item("ConditionValue").ToString Then
                                            If dsExcel.Tables(dvtemp(idx).Item("LookupSheet").ToString).Rows(m).Item(CInt(dvtemp(idx).Item("LookupColumn").ToString) - 1).ToString = "" Then
                                                blnerr = True
                                                blnLErr = True
                                                strErrDetails = dvtemp(idx).Item("Message").ToString
                                                If strErrRows = "" Then
                                                    strErrRows = m + 2
                                                Else
                                                    strErrRows = strErrRows & "," & m + 2
                                                End If
                                            End If
                                        End If
                                    Next
                                Else
                                    ' Outside Details mode, only the one lookup cell is checked.
                                    ' The error row is LookupRow itself, and the Catch handles a
                                    ' value of Nothing, on which ToString throws.
                                    Try
                                        If rngL.value.ToString = Nothing Then
                                            blnerr = True
                                            blnLErr = True
                                            strErrDetails = dvtemp(idx).Item("Message").ToString
                                            strErrRows = dvtemp(idx).Item("LookupRow").ToString
                                        Else
                                            blnerr = False
                                            blnLErr = False
                                            strErrDetails = ""
                                            strErrRows = ""
                                        End If
                                    Catch ex As Exception
                                        If rngL.value = Nothing Then
                                            blnerr = True
                                            blnLErr = True
                                            strErrDetails = dvtemp(idx).Item("Message").ToString
                                            strErrRows = dvtemp(idx).Item("LookupRow").ToString
                                        Else
                                            blnerr = False
                                            blnLErr = False
                                            strErrDetails = ""
                                            strErrRows = ""
                                        End If
                                    End Try
                                End If
                            ElseIf dvtemp(idx).Item("Expression").ToString = "<>""""" Then
                                If rngL.value = Nothing Then
                                    strErrDetails = ""
                                    strErrRows = ""
                                    blnerr = False
                                    blnLErr = False
                                Else
                                    If rngL.value.ToString <> "" Then
                                        blnerr = True
                                        blnLErr = True
                                        strErrDetails = dvtemp(idx).Item("Message").ToString
                                        strErrRows = dvtemp(idx).Item("LookupRow").ToString
                                    Else
                                        strErrDetails = ""
                                        strErrRows = ""
                                        blnerr = False
                                        blnLErr = False
                                    End If
                                End If
                            ElseIf dvtemp(idx).Item("ConditionValue").ToString = "Not IN" Then
                                ' Not IN in full Details mode checks every value in the rule
                                ' column against the list in the lookup column.
                                If dvtemp(idx).Item("LogicalCondition").ToString = "Details" Then
                                    If dvtemp(idx).Item("Expression").ToString = "Details" Then
                                        ' A blank trigger cell clears the error. GoTo GroupDone
                                        ' then skips the group's remaining rules but still runs
                                        ' the group-level reporting.
                                        If Trim(theConditionValue) = "" Then
                                            strErrDetails = ""
                                            strErrRows = ""
                                            blnerr = False
                                            blnLErr = False
                                            GoTo GroupDone
                                        End If
                                        strErrDetails = ""
                                        strErrRows = ""
                                        blnerr = False
                                        blnLErr = False
                                        Dim lblnExists As Boolean
                                        lblnExists = False
                                        ' The outer scan walks the data column from Row down and
                                        ' stops at its first empty cell.
                                        For n As Integer = dvtemp(idx).Item("Row").ToString - 2 To dsExcel.Tables(dvtemp(idx).Item("ExcelSheet").ToString).Rows.Count - 1
                                            If (dsExcel.Tables(dvtemp(idx).Item("ExcelSheet").ToString).Rows(n).Item(CInt(dvtemp(idx).Item("Column").ToString) - 1).ToString = "") Then
                                                Exit For
                                            Else
                                                lblnExists = False
                                                theConditionValue = dsExcel.Tables(dvtemp(idx).Item("ExcelSheet").ToString).Rows(n).Item(CInt(dvtemp(idx).Item("Column").ToString) - 1).ToString
                                                ' The inner search walks the lookup list from
                                                ' LookupRow down and stops at its first empty cell,
                                                ' so lookup values below a gap are not searched. For
                                                ' example, with data A and C and a lookup list of A
                                                ' and B, C is missing and its row n + 2 is reported.
                                                For m As Integer = dvtemp(idx).Item("LookupRow").ToString - 2 To dsExcel.Tables(dvtemp(idx).Item("LookupSheet").ToString).Rows.Count - 1
                                                    If (dsExcel.Tables(dvtemp(idx).Item("LookupSheet").ToString).Rows(m).Item(CInt(dvtemp(idx).Item("LookupColumn").ToString) - 1).ToString = "") Then
                                                        Exit For
                                                    ElseIf (theConditionValue = dsExcel.Tables(dvtemp(idx).Item("LookupSheet").ToString).Rows(m).Item(CInt(dvtemp(idx).Item("LookupColumn").ToString) - 1).ToString) Then
                                                        lblnExists = True
                                                        Exit For
                                                    End If
                                                Next

                                                ' A value missing from the lookup column is
                                                ' marked, and the error is reported on sheet row
                                                ' n + 2.
                                                If Not lblnExists Then
                                                    blnerr = True
                                                    blnLErr = True
                                                    strErrDetails = dvtemp(idx).Item("Message").ToString
                                                    If strErrRows = "" Then
                                                        strErrRows = n + 2
                                                    Else
                                                        strErrRows = strErrRows & "," & n + 2
                                                    End If
                                                End If
                                            End If
                                        Next
                                    End If
                                ElseIf dvtemp(idx).Item("Expression").ToString = "Details" Then
                                    blnerr = True
                                    blnLErr = True
                                    strErrDetails = dvtemp(idx).Item("Message").ToString

                                    strErrRows = dvtemp(idx).Item("Row").ToString

                                    If Trim(theConditionValue) = "" Then
                                        strErrDetails = ""
                                        strErrRows = ""
                                        blnerr = False
                                        blnLErr = False
                                        GoTo GroupDone
                                    End If

                                    ' A match anywhere in the lookup list, above its first empty
                                    ' cell, clears the failure that was set before this loop.
                                    For m As Integer = dvtemp(idx).Item("LookupRow").ToString - 2 To dsExcel.Tables(dvtemp(idx).Item("LookupSheet").ToString).Rows.Count - 1
                                        If (dsExcel.Tables(dvtemp(idx).Item("LookupSheet").ToString).Rows(m).Item(CInt(dvtemp(idx).Item("LookupColumn").ToString) - 1).ToString = "") Then
                                            Exit For
                                        ElseIf (theConditionValue = dsExcel.Tables(dvtemp(idx).Item("LookupSheet").ToString).Rows(m).Item(CInt(dvtemp(idx).Item("LookupColumn").ToString) - 1).ToString) Then
                                            strErrDetails = ""
                                            strErrRows = ""
                                            blnerr = False
                                            blnLErr = False
                                            Exit For
                                        End If
                                    Next
                                End If
                            ElseIf dvtemp(idx).Item("ConditionValue").ToString = ">" Then
                                ' A > condition with Details compares the two columns row by row.
                                ' The rule column at row m must not exceed the lookup column at
                                ' the same m. For example, 120 against 100 at m = 3 reports row 5.
                                If dvtemp(idx).Item("Expression").ToString = "Details" Then
                                    strErrDetails = ""
                                    strErrRows = ""
                                    blnerr = False
                                    blnLErr = False
                                    For m As Integer = dvtemp(idx).Item("LookupRow").ToString - 2 To dsExcel.Tables(dvtemp(idx).Item("LookupSheet").ToString).Rows.Count - 1
                                        If (dsExcel.Tables(dvtemp(idx).Item("LookupSheet").ToString).Rows(m).Item(CInt(dvtemp(idx).Item("LookupColumn").ToString) - 1).ToString = "") Then
                                            Exit For
                                        Else
                                            ' A pair where either side is not numeric is skipped
                                            ' through the empty Then branch. CLng rounds both
                                            ' sides to whole numbers before they are compared.
                                            If Not IsNumeric(dsExcel.Tables(dvtemp(idx).Item("ExcelSheet").ToString).Rows(m).Item(CInt(dvtemp(idx).Item("Column").ToString) - 1).ToString) Or Not IsNumeric(dsExcel.Tables(dvtemp(idx).Item("LookupSheet").ToString).Rows(m).Item(CInt(dvtemp(idx).Item("LookupColumn").ToString) - 1).ToString) Then
                                            ElseIf CLng(dsExcel.Tables(dvtemp(idx).Item("ExcelSheet").ToString).Rows(m).Item(CInt(dvtemp(idx).Item("Column").ToString) - 1).ToString) > CLng(dsExcel.Tables(dvtemp(idx).Item("LookupSheet").ToString).Rows(m).Item(CInt(dvtemp(idx).Item("LookupColumn").ToString) - 1).ToString) Then
                                                strErrDetails = dvtemp(idx).Item("Message").ToString
                                                blnerr = True
                                                blnLErr = True
                                                If strErrRows = "" Then
                                                    strErrRows = m + 2
                                                Else
                                                    strErrRows = strErrRows & "," & m + 2
                                                End If
                                            End If
                                        End If
                                    Next
                                ElseIf dvtemp(idx).Item("Expression").ToString = "Date" Then
                                    strErrDetails = ""
                                    strErrRows = ""
                                    blnerr = False
                                    blnLErr = False
                                    If IsDate(dsExcel.Tables(dvtemp(idx).Item("ExcelSheet").ToString).Rows(CInt(dvtemp(idx).Item("Row").ToString) - 2).Item(CInt(dvtemp(idx).Item("Column").ToString) - 1).ToString) And IsDate(dsExcel.Tables(dvtemp(idx).Item("LookupSheet").ToString).Rows(CInt(dvtemp(idx).Item("LookupRow").ToString) - 2).Item(CInt(dvtemp(idx).Item("LookupColumn").ToString) - 1).ToString) Then
                                        If Date.Compare(CDate(dsExcel.Tables(dvtemp(idx).Item("ExcelSheet").ToString).Rows(CInt(dvtemp(idx).Item("Row").ToString) - 2).Item(CInt(dvtemp(idx).Item("Column").ToString) - 1).ToString), CDate(dsExcel.Tables(dvtemp(idx).Item("LookupSheet").ToString).Rows(CInt(dvtemp(idx).Item("LookupRow").ToString) - 2).Item(CInt(dvtemp(idx).Item("LookupColumn").ToString) - 1).ToString)) > 0 Then
                                            strErrDetails = dvtemp(idx).Item("Message").ToString
                                            blnerr = True
                                            blnLErr = True
                                            strErrRows = CInt(dvtemp(idx).Item("Row").ToString)
                                        End If
                                    End If
                                End If
                            ElseIf dvtemp(idx).Item("ConditionValue").ToString = "<>" Then
                                ' A <> condition with the SUM logical condition checks that the
                                ' trigger cell equals the total of the lookup column. For example,
                                ' a cell of 300 against the values 100, 150 and 40 gives 290, so
                                ' the rule fails at Row.
                                Dim lngSumTotal As Long = 0
                                If dvtemp(idx).Item("Expression").ToString = "Details" Then
                                    strErrDetails = ""
                                    strErrRows = ""
                                    blnerr = False
                                    blnLErr = False
                                    For m As Integer = dvtemp(idx).Item("LookupRow").ToString - 2 To dsExcel.Tables(dvtemp(idx).Item("LookupSheet").ToString).Rows.Count - 1
                                        If (dsExcel.Tables(dvtemp(idx).Item("LookupSheet").ToString).Rows(m).Item(CInt(dvtemp(idx).Item("LookupColumn").ToString) - 1).ToString = "") Then
                                            Exit For
                                        Else
                                            If dvtemp(idx).Item("LogicalCondition").ToString = "SUM" Then
                                                lngSumTotal = lngSumTotal + CLng(dsExcel.Tables(dvtemp(idx).Item("LookupSheet").ToString).Rows(m).Item(CInt(dvtemp(idx).Item("LookupColumn").ToString) - 1).ToString)
                                            End If
                                        End If
                                    Next
                                    If dvtemp(idx).Item("LogicalCondition").ToString = "SUM" Then
                                        ' theConditionValue still holds the trigger cell's value
                                        ' from the match step, and CLng needs it to be numeric.
                                        If CLng(theConditionValue) <> lngSumTotal Then
                                            strErrDetails = dvtemp(idx).Item("Message").ToString
                                            blnerr = True
                                            blnLErr = True
                                            strErrRows = dvtemp(idx).Item("Row").ToString
                                        End If
                                    End If
                                End If
                            ElseIf dvtemp(idx).Item("ConditionValue").ToString = ">100" Or dvtemp(idx).Item("ConditionValue").ToString = ">99" Then
                                Dim dblSumValue As Double = 0
                                Dim dblTestValue As Double = Val(Mid(dvtemp(idx).Item("ConditionValue").ToString, 2))
                                If dvtemp(idx).Item("Expression").ToString = "Details" Then
                                    strErrDetails = ""
                                    strErrRows = ""
                                    blnerr = False
                                    blnLErr = False
                                    ' In SUM mode, the numeric rule-column values are added up
                                    ' while the lookup column has entries, and the total is tested
                                    ' once against the limit. For example, 60 + 45 = 105 > 100
                                    ' fails at Row.
                                    If dvtemp(idx).Item("LogicalCondition").ToString = "SUM" Then
                                        For m As Integer = dvtemp(idx).Item("LookupRow").ToString - 2 To dsExcel.Tables(dvtemp(idx).Item("LookupSheet").ToString).Rows.Count - 1
                                            If (dsExcel.Tables(dvtemp(idx).Item("LookupSheet").ToString).Rows(m).Item(CInt(dvtemp(idx).Item("LookupColumn").ToString) - 1).ToString = "") Then
                                                Exit For
                                            Else
                                                ' Non-numeric values are left out of the sum through
                                                ' the empty Then branch. The ExcelSheet table needs
                                                ' a row for every m that the lookup scan reaches.
                                                If Not IsNumeric(dsExcel.Tables(dvtemp(idx).Item("ExcelSheet").ToString).Rows(m).Item(CInt(dvtemp(idx).Item("Column").ToString) - 1).ToString) Then
                                                Else
                                                    dblSumValue = dblSumValue + Val(dsExcel.Tables(dvtemp(idx).Item("ExcelSheet").ToString).Rows(m).Item(CInt(dvtemp(idx).Item("Column").ToString) - 1).ToString)
                                                End If
                                            End If
                                        Next
                                        If dblSumValue > dblTestValue Then
                                            strErrDetails = dvtemp(idx).Item("Message").ToString
                                            blnerr = True
                                            blnLErr = True
                                            If strErrRows = "" Then
                                                strErrRows = CInt(dvtemp(idx).Item("Row").ToString)
                                            Else
                                                strErrRows = strErrRows & "," & CInt(dvtemp(idx).Item("Row").ToString)
                                            End If
                                        End If
                                    Else
                                        ' Without SUM, each numeric value is tested on its own.
                                        ' For example, 101 at m = 4 is above 100, so row 6 is
                                        ' added to the list.
                                        For m As Integer = dvtemp(idx).Item("LookupRow").ToString - 2 To dsExcel.Tables(dvtemp(idx).Item("LookupSheet").ToString).Rows.Count - 1
                                            If (dsExcel.Tables(dvtemp(idx).Item("LookupSheet").ToString).Rows(m).Item(CInt(dvtemp(idx).Item("LookupColumn").ToString) - 1).ToString = "") Then
                                                Exit For
                                            Else
                                                If Not IsNumeric(dsExcel.Tables(dvtemp(idx).Item("ExcelSheet").ToString).Rows(m).Item(CInt(dvtemp(idx).Item("Column").ToString) - 1).ToString) Then
                                                Else
                                                    dblSumValue = Val(dsExcel.Tables(dvtemp(idx).Item("ExcelSheet").ToString).Rows(m).Item(CInt(dvtemp(idx).Item("Column").ToString) - 1).ToString)
                                                    If dblSumValue > dblTestValue Then
                                                        strErrDetails = dvtemp(idx).Item("Message").ToString
                                                        blnerr = True
                                                        blnLErr = True
                                                        If strErrRows = "" Then
                                                            strErrRows = m + 2
                                                        Else
                                                            strErrRows = strErrRows & "," & m + 2
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        Next
                                    End If
                                End If
                            End If
                            ' Rules with no LogicalCondition, or with SUM, are reported as soon as
                            ' they are checked. Chained rules wait for the group result at
                            ' GroupDone.
                            If dvtemp(idx).Item("LogicalCondition").ToString = "" Or dvtemp(idx).Item("LogicalCondition").ToString = "SUM" Then
                                If blnerr Then
                                    blnRuleFailed = True
                                    ' The error view is narrowed to the entries for the lookup
                                    ' sheet and lookup column. Only the first entry that fits is
                                    ' updated, because each branch ends with Exit For.
                                    dtTempView.RowFilter = "SheetName = '" & dvtemp(idx).Item("LookupSheet").ToString & "' and Col = '" & dvtemp(idx).Item("LookupColumn").ToString & "'"
                                    For j = 0 To dtTempView.Count - 1
                                        ' A Details entry collects rows across rules. Its ErrRows
                                        ' grows only when the stored ErrDesc already contains this
                                        ' message, compared without case, and is replaced
                                        ' otherwise. For example, "5" becomes "5,9" for the same
                                        ' message. ErrDesc then takes the new message.
                                        If dtTempView(j).Item("Row").ToString = "Details" Then
                                            If IsDBNull(dtTempView(j).Item("ErrRows")) Then
                                                dtTempView(j).Item("ErrRows") = strErrRows
                                            Else
                                                If dtTempView(j).Item("ErrRows") = "" Then
                                                    dtTempView(j).Item("ErrRows") = strErrRows
                                                Else
                                                    If InStr(CStr(dtTempView(j).Item("ErrDesc")), strErrDetails, CompareMethod.Text) <= 0 Then
                                                        dtTempView(j).Item("ErrRows") = strErrRows
                                                    Else
                                                        dtTempView(j).Item("ErrRows") = dtTempView(j).Item("ErrRows") & "," & strErrRows
                                                    End If
                                                End If
                                            End If
                                            dtTempView(j).Item("ErrDesc") = strErrDetails
                                            Exit For
                                        ElseIf dtTempView(j).Item("Row").ToString = dvtemp(idx).Item("LookupRow").ToString Then
                                            dtTempView(j).Item("ErrDesc") = strErrDetails
                                            dtTempView(j).Item("ErrRows") = strErrRows
                                            Exit For
                                        ElseIf dtTempView(j).Item("Row").ToString = dvtemp(idx).Item("Row").ToString And dvtemp(idx).Item("ConditionValue").ToString = "<>" Then
                                            dtTempView(j).Item("ErrDesc") = strErrDetails
                                            dtTempView(j).Item("ErrRows") = strErrRows
                                            Exit For
                                        End If
                                    Next
                                    ' The filter is cleared so that later uses of dtTempView see
                                    ' all of its entries again.
                                    dtTempView.RowFilter = ""
                                End If
                            ElseIf idx > 0 Then
                                If dvtemp(idx - 1).Item("LogicalCondition").ToString = "AND" Then
                                    If ErrorFlg And blnLErr Then
                                        blnLErr = True
                                    Else
                                        blnLErr = False
                                    End If
                                ElseIf dvtemp(idx - 1).Item("LogicalCondition").ToString = "OR" Then
                                    If ErrorFlg Or blnLErr Then
                                        blnLErr = True
                                    Else
                                        blnLErr = False
                                    End If
                                End If
                            End If
                            ' ErrorFlg changes only for rules whose trigger matched, so a skipped
                            ' rule leaves the previous result for the next AND or OR.
                            ErrorFlg = blnLErr
                        End If
                    End If
                Next
' This point is reached after the group's rules, or through GoTo from a Not IN rule with a blank
' trigger.
GroupDone:
                ' The first rule's LogicalCondition decides whether the group is reported as a
                ' whole. Anything other than "" or SUM reports the combined blnLErr here, using
                ' the last strErrDetails and strErrRows that were set.
                If dvtemp(0).Item("LogicalCondition").ToString <> "" And dvtemp(0).Item("LogicalCondition").ToString <> "SUM" Then
                    If blnLErr Then
                        blnRuleFailed = True
                        ' The error entry is looked up by the lookup sheet and column when the
                        ' first rule is Details on a non-Details expression, and by the rule's own
                        ' sheet and column otherwise.
                        If dvtemp(0).Item("LogicalCondition").ToString = "Details" And dvtemp(0).Item("Expression").ToString <> "Details" Then
                            dtTempView.RowFilter = "SheetName = '" & dvtemp(0).Item("LookupSheet").ToString & "' and Col = '" & dvtemp(0).Item("LookupColumn").ToString & "'"
                        Else
                            dtTempView.RowFilter = "SheetName = '" & dvtemp(0).Item("ExcelSheet").ToString & "' and Col = '" & dvtemp(0).Item("Column").ToString & "'"
                        End If
                        For j = 0 To dtTempView.Count - 1
                            ' A Details entry collects rows with the same append-or-replace rule
                            ' used for single rules above. Otherwise, the entry whose Row equals
                            ' the first rule's Row is overwritten.
                            If dtTempView(j).Item("Row").ToString = "Details" Then
                                If IsDBNull(dtTempView(j).Item("ErrRows")) Then
                                    dtTempView(j).Item("ErrRows") = strErrRows
                                Else
                                    If dtTempView(j).Item("ErrRows") = "" Then
                                        dtTempView(j).Item("ErrRows") = strErrRows
                                    Else
                                        If InStr(CStr(dtTempView(j).Item("ErrDesc")), strErrDetails, CompareMethod.Text) <= 0 Then
                                            dtTempView(j).Item("ErrRows") = strErrRows
                                        Else
                                            dtTempView(j).Item("ErrRows") = dtTempView(j).Item("ErrRows") & "," & strErrRows
                                        End If
                                    End If
                                End If
                                dtTempView(j).Item("ErrDesc") = strErrDetails
                                Exit For
                            ElseIf dtTempView(j).Item("Row").ToString = dvtemp(0).Item("Row").ToString Then
                                dtTempView(j).Item("ErrDesc") = strErrDetails
                                dtTempView(j).Item("ErrRows") = strErrRows
                                Exit For
                            End If
                        Next
                        dtTempView.RowFilter = ""
                    End If
                End If
            Next

            ' The interop references are dropped once all groups have run.
            rngc = Nothing
            rngL = Nothing
            oWkshtLookUp = Nothing

            SpecialValidation = blnRuleFailed

        Catch ex As Exception
            ' Any exception in any rule ends the whole check with this message and returns True.
            MessageBox.Show("Special Validation :-" & ex.Message, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
            SpecialValidation = True
            ' Each Excel object is passed to releaseObject. End then stops the application, so no
            ' caller receives the True set above.
            releaseObject(rngc)
            releaseObject(oWksht)
            releaseObject(rngL)
            releaseObject(oWkshtLookUp)
            releaseObject(objWorkBook)
            releaseObject(objExcel)
            End
        End Try

    End Function

#End Region

End Class
