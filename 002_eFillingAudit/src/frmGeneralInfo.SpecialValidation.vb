' Runs the cross-sheet rules in dsDll's SpecialValidation table against the open workbook, one
' ExpressionGroupId at a time from 1 to intMaxExpressionId. Unique rules are passed to
' CheckUniqueValue. Every other rule reads a trigger cell on its ExcelSheet through Excel interop
' and tests it against ConditionValue. Only when the trigger matches does the code check the
' rule's Expression, mostly by scanning the rows already loaded into dsExcel for the lookup sheet.
' Failures are written into dtTempView as an error text and a comma-separated row list, either per
' rule or once per group for chained AND/OR rules. The result is True when any rule failed; an
' exception shows a message, releases the Excel objects and ends the application.
Option Strict Off
Option Explicit On
Imports Microsoft.Office.Interop
Partial Public Class frmGeneralInfo
	Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Returns True when at least one rule failed. Option Strict Off is relied on throughout:
    ''' Object cells are late-bound (objoneCell.value), strings are used in arithmetic ("LookupRow"
    ''' - 2), and String values are assigned to and compared with cell values. The method reads and
    ''' writes class state (objWorkBook, dsExcel, dtTempView, intMaxExpressionId), so the workbook
    ''' must be open and dsExcel filled before it is called.
    ''' </summary>
    Private Function SpecialValidation() As Boolean
        Dim blnSheetSet As Boolean
        ' Rows of this view are the rules. The columns read are ExpressionGroupId, ConditionValue,
        ' ExcelSheet/Row/Column (the trigger cell), LookupSheet/LookupRow/LookupColumn (the
        ' checked cell or list), Expression, LogicalCondition and Message.
        Dim dtView As DataView = New DataView(dsDll.Tables("SpecialValidation"))
        Dim result, Errorfound As Boolean
        Dim found As Boolean = False
        ' objOneworksheet stays alive across rules and groups, so that consecutive rules on the
        ' same sheet reuse it.
        Dim objOneworksheet, objTwoworksheet As Object
        Dim objoneCell, objTwoCell As Object

        Dim ExcelValue As String
        Dim strError, strRowNo As String
        Dim blnRuleFailed As Boolean = False
        ' OrError carries the running combined result of the AND/OR chain inside the current
        ' group. It is reset to False at the start of each group.
        Dim OrError As Boolean
        Try
            ' Group ids are walked densely from 1. Each id must have at least one rule, because
            ' dtView(0) is read after the rule loop; an empty group throws there and ends in the
            ' Catch block.
            For i As Integer = 1 To intMaxExpressionId
                dtView.RowFilter = "ExpressionGroupId =" & i
                result = False
                OrError = False
                For ruleIdx As Integer = 0 To dtView.Count - 1
                    ' Unique rules bypass the trigger-cell logic entirely. A blank LookupSheet
                    ' tells CheckUniqueValue to check only the main sheet, with zeros for the
                    ' lookup position.
                    If dtView(ruleIdx)("ConditionValue").ToString = "Unique" Then
                        If dtView(ruleIdx)("LookupSheet").ToString = "" Then
                            result = CheckUniqueValue(dtView(ruleIdx)("ExcelSheet").ToString, CInt(dtView(ruleIdx)("Column").ToString), CInt(dtView(ruleIdx)("Row").ToString), dtView(ruleIdx)("Message").ToString, False, 0, 0)
                        Else
                            result = CheckUniqueValue(dtView(ruleIdx)("ExcelSheet").ToString, CInt(dtView(ruleIdx)("Column").ToString), CInt(dtView(ruleIdx)("Row").ToString), dtView(ruleIdx)("Message").ToString, True, CInt(dtView(ruleIdx)("LookupColumn").ToString), CInt(dtView(ruleIdx)("LookupRow").ToString))
                        End If
                        ' A True return from CheckUniqueValue is treated as a failure. The value
                        ' also lands in result, although OrError is not updated on this path.
                        If result = True Then
                            blnRuleFailed = True
                        End If
                    Else
                        ' blnSheetSet only marks that objOneworksheet has been set. The sheet
                        ' object is kept across rules and groups and fetched again only when the
                        ' sheet name changes.
                        If blnSheetSet Then
                            If objOneworksheet.Name <> dtView(ruleIdx)("ExcelSheet").ToString Then
                                objOneworksheet = CType(objWorkBook.Sheets(dtView(ruleIdx)("ExcelSheet").ToString), Excel.Worksheet)
                            End If
                        Else
                            objOneworksheet = CType(objWorkBook.Sheets(dtView(ruleIdx)("ExcelSheet").ToString), Excel.Worksheet)
                            blnSheetSet = True
                        End If

                        ' The lookup sheet is fetched for every non-Unique rule before its
                        ' condition is examined. LookupSheet must therefore name an existing sheet
                        ' even when the trigger does not match; otherwise the error goes to the
                        ' Catch block.
                        objTwoworksheet = CType(objWorkBook.Sheets(dtView(ruleIdx)("LookupSheet").ToString), Excel.Worksheet)
                        ' Worksheet Cells indices are 1-based, as (row, column), so Row and Column
                        ' are used here exactly as stored in the rule.
                        objoneCell = CType(objOneworksheet.Cells(CInt(dtView(ruleIdx)("Row").ToString), CInt(dtView(ruleIdx)("Column").ToString)), Excel.Range)

                        ' This chain only decides ExcelValue, the value the trigger cell is
                        ' compared with further down. For the named conditions ("Not IN", ">",
                        ' ">100", ">99", "<>", "<>""", "A") it copies the cell's own value, so the
                        ' trigger compares the cell with itself and the real test is left to the
                        ' Expression branches.
                        If dtView(ruleIdx)("ConditionValue").ToString = "Not IN" Then
                            ExcelValue = objoneCell.value
                        ElseIf dtView(ruleIdx)("ConditionValue").ToString = ">" Then
                            ExcelValue = objoneCell.value
                        ElseIf dtView(ruleIdx)("ConditionValue").ToString = ">100" Then
                            ExcelValue = objoneCell.value
                        ElseIf dtView(ruleIdx)("ConditionValue").ToString = ">99" Then
                            ExcelValue = objoneCell.value
                        ElseIf dtView(ruleIdx)("ConditionValue").ToString = "<>" Then
                            ExcelValue = objoneCell.value
                        ElseIf dtView(ruleIdx)("ConditionValue").ToString = "=""""" Then
                            ' The condition "" (written with escaped quotes) means the rule
                            ' applies only to an empty trigger cell. Any non-empty cell jumps to
                            ' NextExp and skips the rule without touching result or OrError.
                            ExcelValue = ""
                            ' .ToString on a Nothing value throws. The Catch path repeats the test
                            ' on the raw value, so a missing cell falls through as empty. A value
                            ' whose text is "" is also treated as empty.
                            Try
                                If objoneCell.value.ToString <> Nothing Then
                                    GoTo NextExp
                                End If
                            Catch ex As Exception
                                If objoneCell.value <> Nothing Then
                                    GoTo NextExp
                                End If
                            End Try
                        ElseIf dtView(ruleIdx)("ConditionValue").ToString = "<>""""" Then
                            ExcelValue = objoneCell.value
                        ElseIf dtView(ruleIdx)("ConditionValue").ToString = "A" Then
                            ExcelValue = objoneCell.value
                        Else
                            ' Any other condition that starts with >, < or = is an operator
                            ' followed by a number. A two-character operator (>=, <=) leaves the
                            ' number starting at character 3; a one-character operator leaves it
                            ' at character 2.
                            If Mid(dtView(ruleIdx)("ConditionValue").ToString, 1, 1) = ">" Or Mid(dtView(ruleIdx)("ConditionValue").ToString, 1, 1) = "<" Or Mid(dtView(ruleIdx)("ConditionValue").ToString, 1, 1) = "=" Then
                                If Mid(dtView(ruleIdx)("ConditionValue").ToString, 2, 1) = "=" Then
                                    ' Example: ">=10" gives ExcelValue "10". A cell holding 12
                                    ' passes 12 >= 10, so ExcelValue becomes the cell value. A
                                    ' cell holding 7 ends as "7@@" and the trigger fails.
                                    ExcelValue = Mid(dtView(ruleIdx)("ConditionValue").ToString, 3)
                                    If Mid(dtView(ruleIdx)("ConditionValue").ToString, 1, 2) = ">=" And objoneCell.value >= Val(ExcelValue) Then
                                        ExcelValue = objoneCell.value
                                    ElseIf Mid(dtView(ruleIdx)("ConditionValue").ToString, 1, 2) = "<=" And objoneCell.value <= Val(ExcelValue) Then
                                        ExcelValue = objoneCell.value
                                    Else
                                        ExcelValue = objoneCell.value
                                        ' Appending "@@" makes ExcelValue differ from the cell
                                        ' value, which guarantees the trigger comparison below is
                                        ' False and the rule is skipped.
                                        ExcelValue = ExcelValue & "@@"
                                    End If
                                Else
                                    ' Example: "<5" gives ExcelValue "5" via Mid(...,2). A cell
                                    ' holding 3 passes. A "==5" style string never reaches here,
                                    ' because the branch above catches a second "=".
                                    ExcelValue = Mid(dtView(ruleIdx)("ConditionValue").ToString, 2)
                                    If Mid(dtView(ruleIdx)("ConditionValue").ToString, 1, 1) = ">" And objoneCell.value > Val(ExcelValue) Then
                                        ExcelValue = objoneCell.value
                                    ElseIf Mid(dtView(ruleIdx)("ConditionValue").ToString, 1, 1) = "<" And objoneCell.value < Val(ExcelValue) Then
                                        ExcelValue = objoneCell.value
                                    ElseIf Mid(dtView(ruleIdx)("ConditionValue").ToString, 1, 1) = "=" And objoneCell.value = Val(ExcelValue) Then
                                        ExcelValue = objoneCell.value
                                    Else
                                        ExcelValue = objoneCell.value
                                        ExcelValue = ExcelValue & "@@"
                                    End If
                                End If
                            Else
                                ' Any other condition is a literal. The rule triggers only when
                                ' the cell equals that text, for example a "Yes" condition against
                                ' a cell holding Yes.
                                ExcelValue = dtView(ruleIdx)("ConditionValue").ToString
                            End If
                        End If
                        ' This is the trigger test. When it fails, nothing is recorded for this
                        ' rule, and result and OrError keep their previous values for the group.
                        If objoneCell.value = ExcelValue Then
                            ' The single lookup cell, used by the non-Details checks. The Details
                            ' checks scan dsExcel instead.
                            objTwoCell = CType(objTwoworksheet.Cells(CInt(dtView(ruleIdx)("LookupRow").ToString), CInt(dtView(ruleIdx)("LookupColumn").ToString)), Excel.Range)

                            ' An Expression of "" (escaped quotes) checks for missing values in
                            ' the lookup column or cell.
                            If dtView(ruleIdx)("Expression").ToString = "=""""" Then
                                ' Details scans the detail rows. DataTable row k in dsExcel maps
                                ' to worksheet row k + 2, which is why scans start at LookupRow -
                                ' 2 and report k + 2. Example: LookupRow 5 starts at k = 3, so the
                                ' first reported row is 5.
                                If dtView(ruleIdx)("LogicalCondition").ToString = "Details" Then
                                    found = False
                                    result = False
                                    strError = ""
                                    strRowNo = ""
                                    For k As Integer = dtView(ruleIdx)("LookupRow").ToString - 2 To dsExcel.Tables(dtView(ruleIdx)("LookupSheet").ToString).Rows.Count - 1
                                        objoneCell = CType(objOneworksheet.Cells(k + 2, CInt(dtView(ruleIdx)("Column").ToString)), Excel.Range)
                                        ' A blank first column in the lookup table marks the end
                                        ' of the detail rows and stops the scan.
                                        If dsExcel.Tables(dtView(ruleIdx)("LookupSheet").ToString).Rows(k).Item(0).ToString = "" Then
                                            Exit For
                                        End If
                                        ' Within the scan, the trigger's ConditionValue is
                                        ' re-applied row by row to the main column on the same
                                        ' worksheet row. A row is flagged when that per-row
                                        ' condition holds and the lookup column is blank.
                                        If dtView(ruleIdx)("ConditionValue").ToString = "=""""" Then
                                            ' CStr of a missing cell gives an empty string, and VB
                                            ' treats Nothing as "" in string comparison, so this
                                            ' is True for blank cells.
                                            If CStr(objoneCell.value) = Nothing And dsExcel.Tables(dtView(ruleIdx)("LookupSheet").ToString).Rows(k).Item(CInt(dtView(ruleIdx)("LookupColumn").ToString) - 1).ToString = "" Then
                                                found = True
                                                result = True
                                                strError = dtView(ruleIdx)("Message").ToString
                                                If strRowNo = "" Then
                                                    ' Flagged rows build up as a comma list. For
                                                    ' example, rows 5 and 7 give "5,7".
                                                    strRowNo = k + 2
                                                Else
                                                    strRowNo = strRowNo & "," & k + 2
                                                End If
                                            End If
                                        ElseIf dtView(ruleIdx)("ConditionValue").ToString = "<>""""" Then
                                            If dsExcel.Tables(dtView(ruleIdx)("LookupSheet").ToString).Rows(k).Item(CInt(dtView(ruleIdx)("LookupColumn").ToString) - 1).ToString = "" Then
                                                Try
                                                    ' Same Nothing-safe non-empty test as in the trigger
                                                    ' chain. A row with a blank lookup and a filled main
                                                    ' cell is flagged.
                                                    If objoneCell.value.ToString <> Nothing Then
                                                        found = True
                                                        result = True
                                                        strError = dtView(ruleIdx)("Message").ToString
                                                        If strRowNo = "" Then
                                                            strRowNo = k + 2
                                                        Else
                                                            strRowNo = strRowNo & "," & k + 2
                                                        End If
                                                    End If
                                                Catch ex As Exception
                                                    If objoneCell.value <> Nothing Then
                                                        found = True
                                                        result = True
                                                        strError = dtView(ruleIdx)("Message").ToString
                                                        If strRowNo = "" Then
                                                            strRowNo = k + 2
                                                        Else
                                                            strRowNo = strRowNo & "," & k + 2
                                                        End If
                                                    End If
                                                End Try
                                            End If
                                        ElseIf objoneCell.value = dtView(ruleIdx)("ConditionValue").ToString Then
                                            ' Reached when the main cell equals the literal
                                            ' ConditionValue on this row. The row is flagged if
                                            ' its lookup column is blank.
                                            If dsExcel.Tables(dtView(ruleIdx)("LookupSheet").ToString).Rows(k).Item(CInt(dtView(ruleIdx)("LookupColumn").ToString) - 1).ToString = "" Then
                                                found = True
                                                result = True
                                                strError = dtView(ruleIdx)("Message").ToString
                                                If strRowNo = "" Then
                                                    strRowNo = k + 2
                                                Else
                                                    strRowNo = strRowNo & "," & k + 2
                                                End If
                                            End If
                                        End If
                                    Next
                                Else
                                    ' For a non-Details rule, only the single lookup cell is
                                    ' checked. Its own row, LookupRow, is reported.
                                    If objTwoCell.value = Nothing Then
                                        found = True
                                        result = True
                                        strError = dtView(ruleIdx)("Message").ToString
                                        strRowNo = dtView(ruleIdx)("LookupRow").ToString
                                    Else
                                        found = False
                                        result = False
                                        strError = ""
                                        strRowNo = ""
                                    End If
                                End If
                            ElseIf dtView(ruleIdx)("Expression").ToString = "<>""""" Then
                                ' Expression "<>" (escaped quotes) flags a lookup cell that holds
                                ' text. A missing or empty cell clears the state.
                                If objTwoCell.value = Nothing Then
                                    strError = ""
                                    strRowNo = ""
                                    found = False
                                    result = False
                                Else
                                    If objTwoCell.value.ToString <> "" Then
                                        found = True
                                        result = True
                                        strError = dtView(ruleIdx)("Message").ToString
                                        strRowNo = dtView(ruleIdx)("LookupRow").ToString
                                    Else
                                        strError = ""
                                        strRowNo = ""
                                        found = False
                                        result = False
                                    End If
                                End If
                            ElseIf dtView(ruleIdx)("ConditionValue").ToString = "Not IN" Then
                                ' Not IN checks that values appear in the list held in the lookup
                                ' column, which is read from LookupRow - 2 down to the first
                                ' blank.
                                If dtView(ruleIdx)("LogicalCondition").ToString = "Details" Then
                                    If dtView(ruleIdx)("Expression").ToString = "Details" Then
                                        ' An empty trigger value clears the state and Exit For
                                        ' leaves the rule loop, not a row loop. The remaining
                                        ' rules of the group are skipped, and the group summary
                                        ' sees result False.
                                        If Trim(ExcelValue) = "" Then
                                            strError = ""
                                            strRowNo = ""
                                            found = False
                                            result = False
                                            Exit For
                                        End If
                                        strError = ""
                                        strRowNo = ""
                                        found = False
                                        result = False
                                        Errorfound = False
                                        ' Each main-column value from Row - 2 down to the first
                                        ' blank is looked up in the list. Here Errorfound being
                                        ' True means the value was found, so only values absent
                                        ' from the list are flagged.
                                        For k As Integer = dtView(ruleIdx)("Row").ToString - 2 To dsExcel.Tables(dtView(ruleIdx)("ExcelSheet").ToString).Rows.Count - 1
                                            If dsExcel.Tables(dtView(ruleIdx)("ExcelSheet").ToString).Rows(k).Item(CInt(dtView(ruleIdx)("Column").ToString) - 1).ToString = "" Then
                                                Exit For
                                            End If
                                            Errorfound = False
                                            ExcelValue = dsExcel.Tables(dtView(ruleIdx)("ExcelSheet").ToString).Rows(k).Item(CInt(dtView(ruleIdx)("Column").ToString) - 1).ToString
                                            For n As Integer = dtView(ruleIdx)("LookupRow").ToString - 2 To dsExcel.Tables(dtView(ruleIdx)("LookupSheet").ToString).Rows.Count - 1
                                                If dsExcel.Tables(dtView(ruleIdx)("LookupSheet").ToString).Rows(n).Item(CInt(dtView(ruleIdx)("LookupColumn").ToString) - 1).ToString = "" Then
                                                    Exit For
                                                End If
                                                ' The comparison is exact, case-sensitive string
                                                ' equality on the DataTable text. Example: main
                                                ' values A1 and B2 against list A1, C3 flag only
                                                ' B2's row (k + 2).
                                                If ExcelValue = dsExcel.Tables(dtView(ruleIdx)("LookupSheet").ToString).Rows(n).Item(CInt(dtView(ruleIdx)("LookupColumn").ToString) - 1).ToString Then
                                                    Errorfound = True
                                                    Exit For
                                                End If
                                            Next
                                            If Errorfound = False Then
                                                found = True
                                                result = True
                                                strError = dtView(ruleIdx)("Message").ToString
                                                If strRowNo = "" Then
                                                    strRowNo = k + 2
                                                Else
                                                    strRowNo = strRowNo & "," & k + 2
                                                End If
                                            End If
                                        Next
                                    End If
                                Else
                                    ' Only the single trigger value is checked. Failure is
                                    ' presumed first, with Row as the reported row, and cleared if
                                    ' the value appears in the list.
                                    If dtView(ruleIdx)("Expression").ToString = "Details" Then
                                        found = True
                                        result = True
                                        strError = dtView(ruleIdx)("Message").ToString
                                        strRowNo = dtView(ruleIdx)("Row").ToString
                                        ' As above, an empty value exits the rule loop with no
                                        ' failure.
                                        If Trim(ExcelValue) = "" Then
                                            strError = ""
                                            strRowNo = ""
                                            found = False
                                            result = False
                                            Exit For
                                        End If
                                        For k As Integer = dtView(ruleIdx)("LookupRow").ToString - 2 To dsExcel.Tables(dtView(ruleIdx)("LookupSheet").ToString).Rows.Count - 1
                                            If dsExcel.Tables(dtView(ruleIdx)("LookupSheet").ToString).Rows(k).Item(CInt(dtView(ruleIdx)("LookupColumn").ToString) - 1).ToString = "" Then
                                                Exit For
                                            End If
                                            If ExcelValue = dsExcel.Tables(dtView(ruleIdx)("LookupSheet").ToString).Rows(k).Item(CInt(dtView(ruleIdx)("LookupColumn").ToString) - 1).ToString Then
                                                strError = ""
                                                strRowNo = ""
                                                found = False
                                                result = False
                                                Exit For
                                            End If
                                        Next
                                    End If
                                End If
                            ElseIf dtView(ruleIdx)("ConditionValue").ToString = ">" Then
                                ' With ">" and Details, the main and lookup columns are compared
                                ' row by row, using the same index k in both tables. The scan
                                ' stops at the first blank in the lookup column.
                                If dtView(ruleIdx)("Expression").ToString = "Details" Then
                                    strError = ""
                                    strRowNo = ""
                                    found = False
                                    result = False
                                    For k As Integer = dtView(ruleIdx)("LookupRow").ToString - 2 To dsExcel.Tables(dtView(ruleIdx)("LookupSheet").ToString).Rows.Count - 1
                                        If dsExcel.Tables(dtView(ruleIdx)("LookupSheet").ToString).Rows(k).Item(CInt(dtView(ruleIdx)("LookupColumn").ToString) - 1).ToString = "" Then
                                            Exit For
                                        End If
                                        ' A row where either side is not numeric is skipped rather
                                        ' than flagged.
                                        If Not IsNumeric(dsExcel.Tables(dtView(ruleIdx)("ExcelSheet").ToString).Rows(k).Item(CInt(dtView(ruleIdx)("Column").ToString) - 1).ToString) Or Not IsNumeric(dsExcel.Tables(dtView(ruleIdx)("LookupSheet").ToString).Rows(k).Item(CInt(dtView(ruleIdx)("LookupColumn").ToString) - 1).ToString) Then
                                            Continue For
                                        End If

                                        ' CLng rounds both sides before comparing. Example: main
                                        ' 12 and lookup 10 flag row k + 2; main 10.4 and lookup 10
                                        ' both become 10 and pass.
                                        If CLng(dsExcel.Tables(dtView(ruleIdx)("ExcelSheet").ToString).Rows(k).Item(CInt(dtView(ruleIdx)("Column").ToString) - 1).ToString) > CLng(dsExcel.Tables(dtView(ruleIdx)("LookupSheet").ToString).Rows(k).Item(CInt(dtView(ruleIdx)("LookupColumn").ToString) - 1).ToString) Then
                                            strError = dtView(ruleIdx)("Message").ToString
                                            found = True
                                            result = True
                                            If strRowNo = "" Then
                                                strRowNo = k + 2
                                            Else
                                                strRowNo = strRowNo & "," & k + 2
                                            End If
                                        End If
                                    Next
                                ElseIf dtView(ruleIdx)("Expression").ToString = "Date" Then
                                    ' With ">" and Date, one pair of cells is compared through
                                    ' dsExcel. The pair is flagged only when both parse as dates
                                    ' and the main date is later, and Row is reported.
                                    strError = ""
                                    strRowNo = ""
                                    found = False
                                    result = False
                                    If IsDate(dsExcel.Tables(dtView(ruleIdx)("ExcelSheet").ToString).Rows(CInt(dtView(ruleIdx)("Row").ToString) - 2).Item(CInt(dtView(ruleIdx)("Column").ToString) - 1).ToString) And IsDate(dsExcel.Tables(dtView(ruleIdx)("LookupSheet").ToString).Rows(CInt(dtView(ruleIdx)("LookupRow").ToString) - 2).Item(CInt(dtView(ruleIdx)("LookupColumn").ToString) - 1).ToString) Then
                                        If CDate(dsExcel.Tables(dtView(ruleIdx)("ExcelSheet").ToString).Rows(CInt(dtView(ruleIdx)("Row").ToString) - 2).Item(CInt(dtView(ruleIdx)("Column").ToString) - 1).ToString) > CDate(dsExcel.Tables(dtView(ruleIdx)("LookupSheet").ToString).Rows(CInt(dtView(ruleIdx)("LookupRow").ToString) - 2).Item(CInt(dtView(ruleIdx)("LookupColumn").ToString) - 1).ToString) Then
                                            strError = dtView(ruleIdx)("Message").ToString
                                            found = True
                                            result = True
                                            strRowNo = CInt(dtView(ruleIdx)("Row").ToString)

                                        End If
                                    End If
                                End If
                            ElseIf dtView(ruleIdx)("ConditionValue").ToString = "<>" Then
                                ' The Dim initializer runs on every pass, so the total restarts at
                                ' 0 for each rule.
                                Dim lngSumTotal As Long = 0
                                If dtView(ruleIdx)("Expression").ToString = "Details" Then
                                    strError = ""
                                    strRowNo = ""
                                    found = False
                                    result = False
                                    For k As Integer = dtView(ruleIdx)("LookupRow").ToString - 2 To dsExcel.Tables(dtView(ruleIdx)("LookupSheet").ToString).Rows.Count - 1
                                        If dsExcel.Tables(dtView(ruleIdx)("LookupSheet").ToString).Rows(k).Item(CInt(dtView(ruleIdx)("LookupColumn").ToString) - 1).ToString = "" Then
                                            Exit For
                                        End If
                                        If dtView(ruleIdx)("LogicalCondition").ToString = "SUM" Then
                                            ' Only LogicalCondition SUM adds anything. CLng throws
                                            ' on a blank-free but non-numeric entry, and that goes
                                            ' to the Catch block.
                                            lngSumTotal = lngSumTotal + CLng(dsExcel.Tables(dtView(ruleIdx)("LookupSheet").ToString).Rows(k).Item(CInt(dtView(ruleIdx)("LookupColumn").ToString) - 1).ToString)
                                        End If
                                    Next
                                    If dtView(ruleIdx)("LogicalCondition").ToString = "SUM" Then
                                        ' ExcelValue still holds the trigger cell value from the
                                        ' "<>" arm of the chain. Example: trigger 300 against
                                        ' lookup rows 100, 150, 40 (sum 290) flags Row.
                                        If CLng(ExcelValue) <> lngSumTotal Then
                                            strError = dtView(ruleIdx)("Message").ToString
                                            found = True
                                            result = True
                                            strRowNo = dtView(ruleIdx)("Row").ToString
                                        End If
                                    End If
                                End If
                            ElseIf dtView(ruleIdx)("ConditionValue").ToString = ">100" Or dtView(ruleIdx)("ConditionValue").ToString = ">99" Then
                                Dim dblSumValue, dblTestValue As Double
                                dblSumValue = 0
                                ' The threshold comes from the text after ">", so ">100" gives 100
                                ' and ">99" gives 99.
                                dblTestValue = Val(Mid(dtView(ruleIdx)("ConditionValue").ToString, 2))
                                If dtView(ruleIdx)("Expression").ToString = "Details" Then
                                    strError = ""
                                    strRowNo = ""
                                    found = False
                                    result = False
                                    If dtView(ruleIdx)("LogicalCondition").ToString = "SUM" Then
                                        For k As Integer = dtView(ruleIdx)("LookupRow").ToString - 2 To dsExcel.Tables(dtView(ruleIdx)("LookupSheet").ToString).Rows.Count - 1
                                            If dsExcel.Tables(dtView(ruleIdx)("LookupSheet").ToString).Rows(k).Item(CInt(dtView(ruleIdx)("LookupColumn").ToString) - 1).ToString = "" Then
                                                Exit For
                                            End If
                                            If Not IsNumeric(dsExcel.Tables(dtView(ruleIdx)("ExcelSheet").ToString).Rows(k).Item(CInt(dtView(ruleIdx)("Column").ToString) - 1).ToString) Then
                                                Continue For
                                            End If
                                            ' Values are summed from the main column, but the row
                                            ' range and the blank-stop come from the lookup
                                            ' column. Non-numeric main entries are skipped.
                                            ' Example: 60 + 45 = 105 > 100 fails.
                                            dblSumValue = dblSumValue + Val(dsExcel.Tables(dtView(ruleIdx)("ExcelSheet").ToString).Rows(k).Item(CInt(dtView(ruleIdx)("Column").ToString) - 1).ToString)
                                        Next
                                        If dblSumValue > dblTestValue Then
                                            strError = dtView(ruleIdx)("Message").ToString
                                            found = True
                                            result = True
                                            If strRowNo = "" Then
                                                ' strRowNo was cleared at the start of this branch
                                                ' and is set only once, so it is simply Row.
                                                strRowNo = CInt(dtView(ruleIdx)("Row").ToString)
                                            Else
                                                strRowNo = strRowNo & "," & CInt(dtView(ruleIdx)("Row").ToString)
                                            End If
                                        End If
                                    Else
                                        ' Without SUM, each main-column value is tested alone and
                                        ' each row over the threshold is reported as k + 2.
                                        For k As Integer = dtView(ruleIdx)("LookupRow").ToString - 2 To dsExcel.Tables(dtView(ruleIdx)("LookupSheet").ToString).Rows.Count - 1
                                            If dsExcel.Tables(dtView(ruleIdx)("LookupSheet").ToString).Rows(k).Item(CInt(dtView(ruleIdx)("LookupColumn").ToString) - 1).ToString = "" Then
                                                Exit For
                                            End If
                                            If Not IsNumeric(dsExcel.Tables(dtView(ruleIdx)("ExcelSheet").ToString).Rows(k).Item(CInt(dtView(ruleIdx)("Column").ToString) - 1).ToString) Then
                                                Continue For
                                            End If
                                            dblSumValue = Val(dsExcel.Tables(dtView(ruleIdx)("ExcelSheet").ToString).Rows(k).Item(CInt(dtView(ruleIdx)("Column").ToString) - 1).ToString)
                                            If dblSumValue > dblTestValue Then
                                                strError = dtView(ruleIdx)("Message").ToString
                                                found = True
                                                result = True
                                                If strRowNo = "" Then
                                                    strRowNo = k + 2
                                                Else
                                                    strRowNo = strRowNo & "," & k + 2
                                                End If
                                            End If
                                        Next
                                    End If
                                End If
                            End If

                            ' Rules with no LogicalCondition, or with SUM, record their own
                            ' failure immediately. Any other LogicalCondition takes part in the
                            ' group's chained result instead.
                            If dtView(ruleIdx)("LogicalCondition").ToString = "" Or dtView(ruleIdx)("LogicalCondition").ToString = "SUM" Then
                                ' found is not reset for every rule, only inside the branches
                                ' above, so it can still hold the value left by an earlier rule.
                                If found = True Then
                                    blnRuleFailed = True
                                    ' dtTempView rows are addressed by sheet and column. Per-rule
                                    ' errors are attached to the lookup sheet and lookup column.
                                    dtTempView.RowFilter = "SheetName = '" & dtView(ruleIdx)("LookupSheet").ToString & "' and Col = '" & dtView(ruleIdx)("LookupColumn").ToString & "'"
                                    For j = 0 To dtTempView.Count - 1
                                        ' The first matching dtTempView row wins. A Details row
                                        ' gathers rows, while a row matching LookupRow (or Row for
                                        ' "<>") is overwritten.
                                        If dtTempView(j)("Row").ToString = "Details" Then
                                            If IsDBNull(dtTempView(j)("ErrRows")) Then
                                                dtTempView(j)("ErrRows") = strRowNo
                                            ElseIf dtTempView(j)("ErrRows") = "" Then
                                                dtTempView(j)("ErrRows") = strRowNo
                                            ElseIf InStr(dtTempView(j)("ErrDesc"), strError, CompareMethod.Text) <= 0 Then
                                                dtTempView(j)("ErrRows") = strRowNo
                                            Else
                                                dtTempView(j)("ErrRows") = dtTempView(j)("ErrRows") & "," & strRowNo
                                            End If
                                            dtTempView(j)("ErrDesc") = strError
                                            Exit For
                                        ElseIf dtTempView(j)("Row").ToString = dtView(ruleIdx)("LookupRow").ToString Then
                                            dtTempView(j)("ErrDesc") = strError
                                            dtTempView(j)("ErrRows") = strRowNo
                                            Exit For
                                        ElseIf dtTempView(j)("Row").ToString = dtView(ruleIdx)("Row").ToString And dtView(ruleIdx)("ConditionValue").ToString = "<>" Then
                                            dtTempView(j)("ErrDesc") = strError
                                            dtTempView(j)("ErrRows") = strRowNo
                                            Exit For
                                        End If

                                    Next
                                    ' The filter is cleared so that the next filter and any other
                                    ' user of dtTempView start from the full set.
                                    dtTempView.RowFilter = ""
                                End If
                            Else
                                ' The operator comes from the previous rule's LogicalCondition and
                                ' folds this rule's result into OrError. Example: a rule with OR
                                ' and result False, then a rule with result True, gives True. Rule
                                ' 0 keeps its own result.
                                If ruleIdx > 0 Then
                                    If dtView(ruleIdx - 1)("LogicalCondition").ToString = "AND" Then
                                        If OrError And result Then
                                            result = True
                                        Else
                                            result = False
                                        End If
                                    ElseIf dtView(ruleIdx - 1)("LogicalCondition").ToString = "OR" Then
                                        If OrError Or result Then
                                            result = True
                                        Else
                                            result = False
                                        End If
                                    End If

                                End If
                            End If
                            ' OrError is updated only when the trigger matched. A rule whose
                            ' trigger fails leaves the running value unchanged.
                            OrError = result
                        End If

                    End If
' GoTo NextExp lands here to skip straight to the next rule of the group.
NextExp:
                Next

                ' The group's first rule decides whether the group reports as a whole. strError
                ' and strRowNo are whatever the last evaluated rule left behind.
                If dtView(0)("LogicalCondition").ToString <> "" And dtView(0)("LogicalCondition").ToString <> "SUM" Then
                    If result = True Then
                        blnRuleFailed = True
                        ' A Details chain whose Expression is not Details reports on the lookup
                        ' sheet and column; all others report on the trigger sheet and column.
                        If (dtView(0)("LogicalCondition").ToString = "Details") And (Not dtView(0)("Expression").ToString = "Details") Then
                            dtTempView.RowFilter = "SheetName = '" & dtView(0)("LookupSheet").ToString & "' and Col = '" & dtView(0)("LookupColumn").ToString & "'"
                        Else
                            dtTempView.RowFilter = "SheetName = '" & dtView(0)("ExcelSheet").ToString & "' and Col = '" & dtView(0)("Column").ToString & "'"
                        End If
                        ' Same Details append-or-replace logic as the per-rule recording, except
                        ' that a fixed row is matched on the first rule's Row.
                        For j = 0 To dtTempView.Count - 1
                            If dtTempView(j)("Row").ToString = "Details" Then
                                If IsDBNull(dtTempView(j)("ErrRows")) Then
                                    dtTempView(j)("ErrRows") = strRowNo
                                ElseIf dtTempView(j)("ErrRows") = "" Then
                                    dtTempView(j)("ErrRows") = strRowNo
                                ElseIf InStr(dtTempView(j)("ErrDesc"), strError, CompareMethod.Text) <= 0 Then
                                    dtTempView(j)("ErrRows") = strRowNo
                                Else
                                    dtTempView(j)("ErrRows") = dtTempView(j)("ErrRows") & "," & strRowNo
                                End If
                                dtTempView(j)("ErrDesc") = strError
                                Exit For
                            ElseIf dtTempView(j)("Row").ToString = dtView(0)("Row").ToString Then
                                dtTempView(j)("ErrDesc") = strError
                                dtTempView(j)("ErrRows") = strRowNo
                                Exit For
                            End If
                        Next
                        dtTempView.RowFilter = ""
                    End If
                End If
            Next
            ' On success only the cell and lookup-sheet references are dropped. The Excel
            ' application and workbook are released here only on the error path.
            objoneCell = Nothing
            objTwoCell = Nothing
            objTwoworksheet = Nothing
            ' Returns True if any Unique, per-rule or group-level failure was seen.
            SpecialValidation = blnRuleFailed
            Exit Function
        Catch ex As Exception
            ' Any error shows a message, marks failure, releases the interop objects including the
            ' workbook and Excel itself, and then the End statement terminates the application, so
            ' the caller never receives this return value.
            MessageBox.Show("Special Validation :-" & ex.Message, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
            SpecialValidation = True
            releaseObject(objoneCell)
            releaseObject(objOneworksheet)
            releaseObject(objTwoCell)
            releaseObject(objTwoworksheet)
            releaseObject(objWorkBook)
            releaseObject(objExcel)
            End
        End Try
    End Function
End Class
