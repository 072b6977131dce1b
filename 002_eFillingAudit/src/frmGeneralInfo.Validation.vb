' Checks one cell value against the rules stored for its field and records any failure in a
' summary view. Validation calls ValidateFld with form-level fields (strExlValue, strDataType,
' strMandatory, MinVal, MaxVal, strPatternid, streNumId and others), so the caller must set them
' for the current cell before each call. ValidateFld returns True or False and leaves
' rule-specific text in the shared field strWrongPattern. Validation then builds strError from
' that text and the data type, and writes it, with the row id, into the dtTempView row whose Srno
' matches. Rules come from the Pattern, Enum and EnumErrorMsg tables of dsDll.
Option Explicit On

Partial Public Class frmGeneralInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs only for its side effects. On failure it sets blnErrorFound and updates the summary row
    ''' for intSrno. A passing value changes nothing here.
    ''' </summary>
    Private Sub Validation(ByVal intSrno As Integer, ByVal intRowId As Long)
        Dim blnValidate As Boolean

        ' Cleared before ValidateFld runs, so the test below can tell whether anything set
        ' strErrMessage during this call.
        strErrMessage = ""

        ' strExlValue is passed ByRef, so ValidateFld reads the same text the later length check
        ' uses.
        blnValidate = ValidateFld(strExlValue, strDataType, strMandatory, MinVal, MaxVal, StrDvalue, strPatternid, streNumId)

        If blnValidate = False Then
            blnErrorFound = True

            ' Message text is appended onto strError as it stands on entry. Nothing in this method
            ' resets it first.
            If strErrMessage = "" Then
                If UCase(strMandatory) = "TRUE" Then
                    strError = "Mandatory : Yes.  "
                End If

                ' Text chosen by ValidateFld wins. When it is set, the generic data-type hint
                ' below is skipped.
                If strWrongPattern <> "" Then
                    strError = strError + strWrongPattern
                End If

                If strWrongPattern = "" Then
                    If UCase(strDataType) = "STRING" Then
                        strError = strError + "Enter any of these characters """ + "A-Z, a-z, 0-9, '.,_!@#-/;$%^*()+=}{?&" + """"
                    ElseIf UCase(strDataType) = "DATE" Then
                        strError = strError + "Enter valid Date."
                    ElseIf UCase(strDataType) = "LONG" Then
                        strError = strError + "Enter non decimal numbers."
                    ElseIf UCase(strDataType) = "UNSIGNEDLONG" Then
                        strError = strError + "Enter non negative, non decimal numbers."
                    ElseIf UCase(strDataType) = "DECIMAL" Then
                        strError = strError + "Enter numeric value."
                    ElseIf UCase(strDataType) = "DOUBLE" Then
                        strError = strError + "Enter numeric value."
                    ElseIf UCase(strDataType) = "NCNAME" Then
                        strError = strError + "Enter any of these characters """ + "A-Z, a-z, 0-9,-,.,_" + """"
                    ElseIf UCase(strDataType) = "INTEGER" Then
                        strError = strError + "Enter non-decimal number."
                    ElseIf UCase(strDataType) = "FLOAT" Then
                        strError = strError + "Enter numeric value."
                    ElseIf UCase(strDataType) = "UNSIGNEDFLOAT" Then
                        strError = strError + "Enter non negative numeric value."
                    ElseIf UCase(strDataType) = "UNSIGNEDINT" Then
                        strError = strError + "Enter non negative,non decimal numeric value."
                    ElseIf UCase(strDataType) = "UNSIGNEDDEC" Then
                        strError = strError + "Enter non negative numeric value."
                    Else
                        ' This branch only runs while strErrMessage is empty, so an unknown data
                        ' type leaves strError empty and drops any "Mandatory : Yes." prefix.
                        strError = strErrMessage
                    End If

                    ' Dates get before/after bounds converted with CDate. Every other type reports
                    ' MinVal and MaxVal as length limits, e.g. MaxVal "10" adds " (Max length
                    ' -10)".
                    If UCase(strDataType) = "DATE" Then
                        If MaxVal <> "" Then
                            strError = strError + " Date can not be after " + CDate(MaxVal) + "."
                        End If

                        If MinVal <> "" Then
                            strError = strError + " Date can not be before " + CDate(MinVal) + "."
                        End If
                    Else
                        If MaxVal <> "" Then
                            strError = strError + " (Max length -" + MaxVal + ")"
                        End If

                        If MinVal <> "" Then
                            strError = strError + " (Min length -" + MinVal + ")"
                        End If
                    End If
                End If
            End If
            ' Narrows the view to the field's summary row so that Item(0) addresses it. A matching
            ' row must exist.
            dtTempView.RowFilter = "Srno = " & intSrno

            dtTempView.Item(0)("ErrDesc") = strError

            ' Row ids build up as a comma list, e.g. "3,7" plus row 12 becomes "3,7,12". Once
            ' appending would pass 255 characters, further ids are not recorded, but ErrDesc is
            ' still overwritten.
            If dtTempView.Item(0)("ErrRows").ToString = "" Then
                dtTempView.Item(0)("ErrRows") = intRowId
            ElseIf Len(dtTempView.Item(0)("ErrRows") & "," & intRowId) <= 255 Then
                dtTempView.Item(0)("ErrRows") = dtTempView.Item(0)("ErrRows") & "," & intRowId
            End If

            ' Clears the filter so later code sees the whole view again.
            dtTempView.RowFilter = ""
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the value passes. The checks run in order: mandatory, data type through
    ''' ValidateData, then the pattern rule or the enum list, then length and decimal limits. The
    ''' first failing check returns. On failure strWrongPattern usually holds the message to show.
    ''' </summary>
    Private Function ValidateFld(ByRef strFldVal As String, ByVal strDataType As String, ByVal StrMandatory As String, ByVal MinVal As String, ByVal MaxVal As String, ByVal Dvalue As String, ByVal PatternId As String, ByVal EnumId As String) As Boolean
        Dim strval As String
        Dim rowPattern() As DataRow
        Dim rowEnum() As DataRow
        Dim strpatArr() As String
        Dim strPat As String
        Dim m As System.Text.RegularExpressions.Match
        Dim mFound As Boolean
        Dim strchrnotallowed As String
        Dim strsplitChr() As String
        Dim strChr As String
        Dim strEnumAll() As DataRow
        Dim intLoop As Integer
        Dim strTempVal As String

        ' strval is passed to ValidateData in place of MaxVal, so any reassignment of that
        ' argument there cannot alter the MaxVal used by the later length checks.
        strval = MaxVal

        'check for mandatory on form level.
        If UCase(StrMandatory) = "TRUE" Then
            ' A required field that is empty fails at once. Its message comes from the pattern's
            ' ErrMessages, or from EnumErrorMsg when there is no PatternId.
            If strFldVal = "" Then
                strWrongPattern = ""
                If PatternId <> "" Then
                    ' The id is placed inside quotes in a DataTable.Select filter, so only the
                    ' first matching row's message is used.
                    rowPattern = dsDll.Tables("Pattern").Select("PatternId ='" & PatternId & "'")
                    If rowPattern.Length > 0 Then
                        strWrongPattern = rowPattern(0)("ErrMessages").ToString
                    End If
                Else
                    If EnumId <> "" Then
                        rowEnum = dsDll.Tables("EnumErrorMsg").Select("EnumId ='" & EnumId & "'")
                        If rowEnum.Length > 0 Then
                            strWrongPattern = rowEnum(0)("ErrMessages").ToString
                        End If
                    End If
                End If

                Return False
            End If
        Else
            ' An optional field that is empty, or holds the literal "(Select)", passes with no
            ' further checks. Past this block strFldVal is therefore never empty, which the Mid
            ' calls on its first and last character rely on.
            If strFldVal = "" Or strFldVal = "(Select)" Then
                Return True
            End If
        End If

        '*****check for DataType
        If ValidateData(strFldVal, strDataType, PatternId, strval) = False Then
            ' Same message lookup as the mandatory failure. A data-type failure reports the
            ' pattern's or enum's own message when one exists.
            strWrongPattern = ""
            If PatternId <> "" Then
                rowPattern = dsDll.Tables("Pattern").Select("PatternId ='" & PatternId & "'")
                If rowPattern.Length > 0 Then
                    strWrongPattern = rowPattern(0)("ErrMessages").ToString
                End If
            Else
                If EnumId <> "" Then
                    rowEnum = dsDll.Tables("EnumErrorMsg").Select("EnumId ='" & EnumId & "'")
                    If rowEnum.Length > 0 Then
                        strWrongPattern = rowEnum(0)("ErrMessages").ToString
                    End If
                End If
            End If
            Return False
        Else
            '********check for pattern
            If PatternId <> "" Then
                ' When a pattern row is found, every branch below returns. Only a missing row
                ' falls through to the length and decimal checks at the end.
                rowPattern = dsDll.Tables("Pattern").Select("PatternId ='" & PatternId & "'")
                If rowPattern.Length > 0 Then
                    ' IsEnum patterns hold "|"-separated allowed values. The value must equal one
                    ' of them exactly (case-sensitive), e.g. "Yes|No" rejects "yes".
                    If rowPattern(0)("IsEnum") = True Then
                        strWrongPattern = ""
                        strpatArr = (rowPattern(0)("Pattern").ToString).Split("|")

                        For Each strPat In strpatArr
                            If strFldVal = strPat Then
                                Return True
                            End If
                        Next
                        strWrongPattern = rowPattern(0)("ErrMessages").ToString
                        Return False
                    Else
                        '******check for percentage validation
                        If rowPattern(0)("Pattern").ToString = "Percentage" Then
                            ' Whole percentages only: above 100 fails, and any fraction fails.
                            ' "50.5" gives Val 50.5 minus CInt 50, which is 0.5, so it is
                            ' rejected, while "50" passes. No lower bound is checked.
                            If Val(strFldVal) > 100 Then
                                strWrongPattern = rowPattern(0)("ErrMessages").ToString
                                Return False
                            End If

                            If Val(strFldVal) - CInt(strFldVal) <> 0 Then
                                strWrongPattern = rowPattern(0)("ErrMessages").ToString
                                Return False
                            End If

                            strWrongPattern = ""
                            Return True
                        Else
                            ' FloatingPercentage caps the value at 100 and FloatingPercentage1 at
                            ' 10000. Both allow decimals up to the form-level FractionDigit count.
                            If rowPattern(0)("Pattern").ToString = "FloatingPercentage" Or rowPattern(0)("Pattern").ToString = "FloatingPercentage1" Then
                                If rowPattern(0)("Pattern").ToString = "FloatingPercentage1" Then
                                    strTempVal = "10000"
                                Else
                                    strTempVal = "100"

                                End If
                                If Val(strFldVal) > Val(strTempVal) Then
                                    strWrongPattern = rowPattern(0)("ErrMessages").ToString
                                    Return False
                                End If

                                If FractionDigit <> "" Then
                                    If InStr(strFldVal, ".") > 0 Then
                                        ' Counts characters after the first dot, e.g. "12.345"
                                        ' with FractionDigit "2" has 3 decimals and fails.
                                        If Mid(strFldVal, InStr(strFldVal, ".") + 1).Length > CDbl(FractionDigit) Then
                                            strWrongPattern = rowPattern(0)("ErrMessages").ToString
                                            Return False
                                        End If
                                    End If
                                End If

                                strWrongPattern = ""
                                Return True
                            End If

                            strWrongPattern = ""
                            ' CharNotAllowed is a "|"-separated list of rule keywords. Keywords
                            ' not handled by the Select Case are ignored.
                            strchrnotallowed = rowPattern(0)("CharNotAllowed").ToString
                            strsplitChr = strchrnotallowed.Split("|")
                            For Each strChr In strsplitChr
                                ' An empty entry jumps past the loop, so keywords after it in the
                                ' list are not checked.
                                If strChr = "" Then GoTo skipControl
                                Select Case UCase(strChr)
                                    Case "VBCRLF"
                                        ' Any carriage return or line feed fails, which is the
                                        ' line break an Excel cell gets from Alt+Enter.
                                        If InStr(strFldVal, vbCr) > 0 Or InStr(strFldVal, vbLf) > 0 Or InStr(strFldVal, vbCrLf) > 0 Then
                                            strWrongPattern = "Do not use [Alt+Enter] while entering data."
                                            Return False
                                        End If
                                    Case "DBLSPACE"
                                        If InStr(strFldVal, "  ", CompareMethod.Text) > 0 Then
                                            strWrongPattern = "Remove double space from the text entered."
                                            Return False
                                        End If
                                    Case "TRIMSP"
                                        ' Fails on a leading or trailing space, e.g. " ABC" or
                                        ' "ABC ".
                                        If Mid(strFldVal, 1, 1) = " " Or Mid(strFldVal, strFldVal.Length, 1) = " " Then
                                            strWrongPattern = "Remove space from start or end."
                                            Return False
                                        End If
                                    Case "ALPHANUMSTARTEND"
                                        ' Both the first and the last character, uppercased, must
                                        ' be an ASCII letter or digit. "A-1" passes and "-A1"
                                        ' fails.
                                        If (InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789", UCase(Mid(strFldVal, 1, 1)), CompareMethod.Text) <= 0 Or (InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789", UCase(Mid(strFldVal, strFldVal.Length, 1)), CompareMethod.Text) <= 0)) Then
                                            strWrongPattern = "Data can only start or end with char [A-Z] or [0-9]."
                                            Return False
                                        End If
                                    Case Else

                                End Select
                            Next
skipControl:

                            If Not IsDBNull(rowPattern(0)("FirstCharAllowed")) Then
                                ' Case-insensitive lookup of the first character in the allowed
                                ' list, e.g. FirstCharAllowed "AB" accepts "b12". An empty
                                ' non-null list rejects every value.
                                If InStr(rowPattern(0)("FirstCharAllowed").ToString, UCase(Mid(strFldVal, 1, 1)), CompareMethod.Text) <= 0 Then
                                    strWrongPattern = "Data can only start with char [" & rowPattern(0)("FirstCharAllowed").ToString & "]."
                                    Return False
                                End If
                            End If

                            If Not IsDBNull(rowPattern(0)("LastCharAllowed")) Then
                                If InStr(rowPattern(0)("LastCharAllowed").ToString, UCase(Mid(strFldVal, strFldVal.Length, 1)), CompareMethod.Text) <= 0 Then
                                    strWrongPattern = "Data can only end with char [" & rowPattern(0)("LastCharAllowed").ToString & "]."
                                    Return False
                                End If
                            End If

                            If Not IsDBNull(rowPattern(0)("GreaterThan")) Then
                                ' Inclusive numeric bounds compared with Val, which reads only the
                                ' leading number, so "12abc" is compared as 12 and non-numeric
                                ' text as 0.
                                If Val(strFldVal) < Val(rowPattern(0)("GreaterThan").ToString) Then
                                    strWrongPattern = "Data should be greater than equal to " & rowPattern(0)("GreaterThan").ToString
                                    Return False
                                End If
                            End If

                            If Not IsDBNull(rowPattern(0)("LessThan")) Then
                                If Val(strFldVal) > Val(rowPattern(0)("LessThan").ToString) Then
                                    strWrongPattern = "Data should be less than equal to " & rowPattern(0)("LessThan").ToString
                                    Return False
                                End If
                            End If

                            If rowPattern(0)("Pattern").ToString = "" Then
                                Return True
                            Else
                                strPat = rowPattern(0)("Pattern").ToString
                                If strPat = "" Then
                                    Return True
                                Else
                                    ' The regex is unanchored, so the first match must equal the
                                    ' whole value. Pattern "[0-9]+" on "12a" matches "12", which
                                    ' differs from "12a", so it fails.
                                    m = System.Text.RegularExpressions.Regex.Match(strFldVal, strPat)
                                    mFound = m.Success
                                    If mFound = False Then
                                        strWrongPattern = rowPattern(0)("ErrMessages").ToString
                                    Else
                                        If m.Value <> strFldVal Then
                                            strWrongPattern = rowPattern(0)("ErrMessages").ToString
                                            mFound = False
                                        End If
                                    End If
                                    Return mFound
                                End If
                            End If
                        End If
                    End If
                Else
                    ' A missing pattern row only shows a message box, then validation continues
                    ' with the length and decimal checks below.
                    MessageBox.Show("Validate Fixed Sheet :- PatternId not present", strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Else

                If EnumId <> "" Then
                    ' The Enum table holds one allowed EnumVal per row for this EnumId. The
                    ' comparison is exact and case-sensitive.
                    rowEnum = dsDll.Tables("Enum").Select("EnumId ='" & EnumId & "'")
                    If rowEnum.Length > 0 Then
                        strWrongPattern = ""
                        For intLoop = 0 To rowEnum.Length - 1
                            If strFldVal = rowEnum(intLoop)("EnumVal").ToString Then
                                Return True
                            End If
                        Next

                        ' Error text comes from EnumErrorMsg rather than the Enum rows themselves.
                        ' If no message row exists, strWrongPattern stays empty.
                        strEnumAll = dsDll.Tables("EnumErrorMsg").Select("EnumId ='" & EnumId & "'")
                        If strEnumAll.Length > 0 Then
                            strWrongPattern = strEnumAll(0)("ErrMessages").ToString
                        End If
                        Return False

                    Else
                        ' As with patterns, a missing enum only shows a message box and falls
                        ' through to the remaining checks.
                        MessageBox.Show("Validate Fixed Sheet :- EnumId not present", strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End If
            End If
            ' Reached only for fields with no pattern or enum rule, or one whose row was missing.
            ' The length cap sets no strWrongPattern of its own, so Validation reports the
            ' data-type hint plus the max length.
            If MaxVal <> "" Then
                If strExlValue.Length > Val(MaxVal) Then
                    Return False
                End If
            End If

            If FractionDigit <> "" Then
                If InStr(strFldVal, ".") > 0 Then
                    ' MaxVal counts all characters, including the dot and the decimals. With
                    ' MaxVal 10 and FractionDigit 2, 10 - 3 = 7 integer digits are allowed, so
                    ' "12345678.5" (dot at position 9, 8 digits before it) fails.
                    If InStr(strFldVal, ".") - 1 > Val(MaxVal) - (Val(FractionDigit) + 1) Then
                        strWrongPattern = "Invalid figure.(No. of digits allowed = " & Val(MaxVal) - (Val(FractionDigit) + 1) & " and No. of decimals allowed = " & Val(FractionDigit) & " )"
                        Return False
                    End If

                    If Mid(strFldVal, InStr(strFldVal, ".") + 1).Length > Val(FractionDigit) Then
                        strWrongPattern = "Invalid figure.(No. of digits allowed = " & Val(MaxVal) - (Val(FractionDigit) + 1) & " and No. of decimals allowed = " & Val(FractionDigit) & " )"
                        Return False
                    End If
                Else
                    ' Without a dot the whole value counts as integer digits against the same
                    ' limit, so with MaxVal 10 and FractionDigit 2 an eight-digit number fails.
                    If strFldVal.Length > Val(MaxVal) - (Val(FractionDigit) + 1) Then
                        strWrongPattern = "Invalid figure.(No. of digits allowed = " & Val(MaxVal) - (Val(FractionDigit) + 1) & " and No. of decimals allowed = " & Val(FractionDigit) & " )"
                        Return False
                    End If
                End If
            End If

            Return True
        End If
    End Function

End Class
