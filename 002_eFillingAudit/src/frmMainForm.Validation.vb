' Checks one cell value against a field's data type, mandatory flag, length or date limits and a
' pattern or enumeration definition held in the Pattern, Enum and EnumErrorMsg tables of dsDll,
' and records any failure against that field's summary row. Validation reads shared form fields
' that the caller must set first (strExlValue, strDataType, strMandatory, MinVal, MaxVal,
' strPatternid, streNumId), hands them to ValidateFld, and on failure writes an error text and the
' row id into dtTempView. ValidateFld runs ValidateData for the type check before its own pattern
' and enum rules. It reports its reason through the shared strWrongPattern field, and its Boolean
' result only says pass or fail.
Imports System.Data.OleDb
Imports System.Text.RegularExpressions

Partial Public Class frmMainForm
    Inherits Form

    Private Sub Validation(ByVal intSrno As Integer, ByVal intRowId As Long)

        ' strErrMessage is cleared so that the check after validation can tell whether anything
        ' set it during this call; the built message below is composed only while it stays empty.
        strErrMessage = ""
        If ValidateFld(strExlValue, strDataType, strMandatory, MinVal, MaxVal, StrDvalue, strPatternid, streNumId) = False Then
            blnErrorFound = True
            If strErrMessage = "" Then
                If UCase(strMandatory) = "TRUE" Then
                    strError = "Mandatory : Yes.  "
                End If
                ' A message taken from the pattern or enum tables, or set by a character rule,
                ' takes the place of the generic type hint that follows.
                If strWrongPattern <> "" Then
                    strError &= strWrongPattern
                End If

                If strWrongPattern = "" Then
                    If UCase(strDataType) = "STRING" Then
                        strError &= "Enter any of these characters " & Chr(34) & "A-Z, a-z, 0-9, '.,_!@#-/;$%^*()+=}{?&" & Chr(34)
                    ElseIf UCase(strDataType) = "DATE" Then
                        strError &= "Enter valid Date."
                    ElseIf UCase(strDataType) = "LONG" Then
                        strError &= "Enter non decimal numbers."
                    ElseIf UCase(strDataType) = "UNSIGNEDLONG" Then
                        strError &= "Enter non negative, non decimal numbers."
                    ElseIf UCase(strDataType) = "DECIMAL" Then
                        strError &= "Enter numeric value."
                    ElseIf UCase(strDataType) = "DOUBLE" Then
                        strError &= "Enter numeric value."
                    ElseIf UCase(strDataType) = "NCNAME" Then
                        strError &= "Enter any of these characters " & Chr(34) & "A-Z, a-z, 0-9,-,.,_" & Chr(34)
                    ElseIf UCase(strDataType) = "INTEGER" Then
                        strError &= "Enter non-decimal number."
                    ElseIf UCase(strDataType) = "FLOAT" Then
                        strError &= "Enter numeric value."
                    ElseIf UCase(strDataType) = "UNSIGNEDFLOAT" Then
                        strError &= "Enter non negative numeric value."
                    ElseIf UCase(strDataType) = "UNSIGNEDINT" Then
                        strError &= "Enter non negative,non decimal numeric value."
                    ElseIf UCase(strDataType) = "UNSIGNEDDEC" Then
                        strError &= "Enter non negative numeric value."
                    Else
                        strError = strErrMessage
                    End If
                End If
                ' For DATE fields MinVal and MaxVal are date bounds and go through CDate, so they
                ' must hold parseable dates. For every other type they are reported as length
                ' limits.
                If UCase(strDataType) = "DATE" Then
                    If MaxVal <> "" Then
                        strError &= " Date can not be after " & CDate(MaxVal) & "."
                    End If
                    If MinVal <> "" Then
                        strError &= " Date can not be before " & CDate(MinVal) & "."
                    End If
                Else
                    If MaxVal <> "" Then
                        strError &= " (Max length -" & MaxVal & ")"
                    End If
                    If MinVal <> "" Then
                        strError &= " (Min length -" & MinVal & ")"
                    End If
                End If
            End If
            ' A message longer than 255 characters is cut to its first 125; for example, a
            ' 300-character message ends up 125 characters long.
            If strError.Length > 255 Then
                strError = Mid(strError, 1, 125)
            End If
            ' The filter narrows the view to this field's summary row, and Item(0) requires that a
            ' row with this Srno exists.
            dtTempView.RowFilter = "Srno = " & intSrno
            dtTempView.Item(0).Item("ErrDesc") = strError
            ' ErrRows collects a comma-separated list of failing row ids, so "4,9" followed by row
            ' 12 becomes "4,9,12". An id whose addition would take the text past 255 characters is
            ' not recorded, but ErrDesc is still updated.
            If dtTempView.Item(0).Item("ErrRows").ToString = "" Then
                dtTempView.Item(0).Item("ErrRows") = intRowId
            ElseIf (Len(dtTempView.Item(0).Item("ErrRows") & "," & intRowId) <= 255) Then
                dtTempView.Item(0).Item("ErrRows") = dtTempView.Item(0).Item("ErrRows") & "," & intRowId
            End If

            ' The filter is removed so the next call, and any other use of dtTempView, sees every
            ' row again.
            dtTempView.RowFilter = ""
        End If

    End Sub

    Private Function ValidateFld(ByRef strFldVal As String, ByVal strDataType As String, ByVal StrMandatory As String, ByVal MinVal As String, ByVal MaxVal As String, ByVal Dvalue As String, ByVal PatternId As String, ByVal EnumId As String) As Boolean
        Dim patid() As DataRow
        Dim enumdr() As DataRow
        Dim ErrMsg() As DataRow
        Dim ErrEnum() As DataRow

        ' A mandatory field that is empty fails at once, with the message from its pattern if it
        ' has one, otherwise from its enum. An optional field that is empty or still shows
        ' "(Select)" passes without any further check.
        If UCase(StrMandatory) = "TRUE" Then
            If strFldVal = "" Then
                strWrongPattern = ""
                If PatternId <> "" Then
                    patid = dsDll.Tables("Pattern").Select("PatternId ='" & PatternId & "'")
                    If patid.Length > 0 Then
                        strWrongPattern = patid(0).Item("ErrMessages").ToString
                    End If
                ElseIf EnumId <> "" Then
                    enumdr = dsDll.Tables("EnumErrorMsg").Select("EnumId ='" & EnumId & "'")
                    If enumdr.Length > 0 Then
                        strWrongPattern = enumdr(0).Item("ErrMessages").ToString
                    End If
                End If
                Return False
            End If
        Else
            If strFldVal = "" Or strFldVal = "(Select)" Then
                Return True
            End If
        End If

        ' The type check comes first; on failure the pattern's message is preferred over the
        ' enum's, and strWrongPattern stays empty when neither lookup finds a row.
        If ValidateData(strFldVal, strDataType, PatternId, MaxVal) = False Then
            strWrongPattern = ""
            If PatternId <> "" Then
                ErrMsg = dsDll.Tables("Pattern").Select("PatternId ='" & PatternId & "'")
                If ErrMsg.Length > 0 Then
                    strWrongPattern = ErrMsg(0).Item("ErrMessages").ToString
                End If
            ElseIf EnumId <> "" Then
                ErrEnum = dsDll.Tables("EnumErrorMsg").Select("EnumId ='" & EnumId & "'")
                If ErrEnum.Length > 0 Then
                    strWrongPattern = ErrEnum(0).Item("ErrMessages").ToString
                End If
            End If
            Return False
        Else
            If PatternId <> "" Then
                Dim dr() As DataRow
                dr = dsDll.Tables("Pattern").Select("PatternId ='" & PatternId & "'")
                If dr.Length > 0 Then
                    ' For an enum-style pattern the Pattern column holds the allowed values
                    ' separated by "|"; "A|B|C" accepts "B" and rejects "D". The value must equal
                    ' a whole entry, not just contain one.
                    If dr(0).Item("IsEnum") = True Then
                        strWrongPattern = ""
                        'Validate the Enum Pattern
                        Dim strMatch() As String
                        Dim strEnum As String
                        strMatch = dr(0).Item("Pattern").ToString.Split("|"c)
                        For Each strEnum In strMatch
                            If strFldVal = strEnum Then
                                Return True
                            End If
                        Next
                        strWrongPattern = dr(0).Item("ErrMessages").ToString
                        Return False
                    ElseIf dr(0).Item("Pattern").ToString = "Percentage" Then
                        ' A Percentage value above 100 fails. A fractional value also fails,
                        ' because Val keeps the fraction while CInt rounds: "45.5" gives 45.5 - 46
                        ' = -0.5, which is not 0, whereas "45" gives 0 and passes.
                        If Val(strFldVal) > 100 Then
                            strWrongPattern = dr(0).Item("ErrMessages").ToString
                            Return False
                        End If
                        If (Val(strFldVal) - CInt(strFldVal)) <> 0 Then
                            strWrongPattern = dr(0).Item("ErrMessages").ToString
                            Return False
                        End If
                        strWrongPattern = ""
                        Return True
                    ElseIf dr(0).Item("Pattern").ToString = "FloatingPercentage" Or dr(0).Item("Pattern").ToString = "FloatingPercentage1" Then
                        Dim strPercentLimit As String
                        If dr(0).Item("Pattern").ToString = "FloatingPercentage1" Then
                            strPercentLimit = "10000"
                        Else : strPercentLimit = "100"
                        End If
                        If Val(strFldVal) > Val(strPercentLimit) Then
                            strWrongPattern = dr(0).Item("ErrMessages").ToString
                            Return False
                        End If

                        If FractionDigit <> "" Then
                            If InStr(strFldVal, ".") > 0 Then
                                If Mid(strFldVal, InStr(strFldVal, ".") + 1).Length > CDbl(FractionDigit) Then
                                    strWrongPattern = dr(0).Item("ErrMessages").ToString
                                    Return False
                                End If
                            End If
                        End If
                        strWrongPattern = ""
                        Return True
                    End If
                    ' Any other pattern passes through these checks in order, stopping at the
                    ' first failure: disallowed-character rules, first and last character, the
                    ' numeric bounds, then the regular expression.
                    strWrongPattern = ""

                    'To check the wrong characters
                    Dim CharNotAllowed() As String
                    Dim CharVal As String
                    Dim CharInp As String
                    ' CharNotAllowed is a "|"-separated list of rule names, matched
                    ' case-insensitively. The loop stops at the first empty entry, so
                    ' "VBCRLF||DBLSPACE" applies only VBCRLF.
                    CharNotAllowed = dr(0).Item("CharNotAllowed").ToString.Split("|"c)
                    For Each CharInp In CharNotAllowed
                        If CharInp = "" Then
                            Exit For
                        End If
                        CharVal = UCase(CharInp)
                        Select Case CharVal
                            Case "VBCRLF"
                                ' Any carriage return or line feed counts, since the separate
                                ' checks for Chr(13) and Chr(10) already cover a CR LF pair.
                                If InStr(strFldVal, Chr(13)) > 0 Or InStr(strFldVal, Chr(10)) > 0 Or InStr(strFldVal, Chr(13) & Chr(10)) > 0 Then
                                    strWrongPattern = "Do not use [Alt+Enter] while entering data."
                                    Return False
                                End If
                            Case "DBLSPACE"
                                If InStr(strFldVal, "  ", CompareMethod.Text) > 0 Then
                                    strWrongPattern = "Remove double space from the text entered."
                                    Return False
                                End If
                            Case "TRIMSP"
                                If Mid(strFldVal, 1, 1) = " " Or Mid(strFldVal, strFldVal.Length, 1) = " " Then
                                    strWrongPattern = "Remove space from start or end."
                                    Return False
                                End If
                            Case "ALPHANUMSTARTEND"
                                ' Both the first and the last character must be an ASCII letter or
                                ' digit; "A-1" passes while "-A1" and "A1." fail.
                                If InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789", UCase(Mid(strFldVal, 1, 1)), CompareMethod.Text) <= 0 Or _
                                    InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789", UCase(Mid(strFldVal, strFldVal.Length, 1)), CompareMethod.Text) <= 0 Then
                                    strWrongPattern = "Data can only start or end with char [A-Z] or [0-9]."
                                    Return False
                                End If
                        End Select
                    Next
                    ' FirstCharAllowed and LastCharAllowed list the characters accepted at each
                    ' end, compared without regard to case.
                    If dr(0).Item("FirstCharAllowed") Is DBNull.Value = False Then
                        If InStr(dr(0).Item("FirstCharAllowed").ToString, UCase(Mid(strFldVal, 1, 1)), CompareMethod.Text) <= 0 Then
                            strWrongPattern = "Data can only start with char [" & dr(0).Item("FirstCharAllowed").ToString & "]."
                            Return False
                        End If
                    End If
                    If dr(0).Item("LastCharAllowed") Is DBNull.Value = False Then
                        If InStr(dr(0).Item("LastCharAllowed").ToString, UCase(Mid(strFldVal, strFldVal.Length, 1)), CompareMethod.Text) <= 0 Then
                            strWrongPattern = "Data can only end with char [" & dr(0).Item("LastCharAllowed").ToString & "]."
                            Return False
                        End If
                    End If
                    ' Despite their names, GreaterThan and LessThan are inclusive bounds compared
                    ' through Val. With GreaterThan "10", "10" passes and "9" fails; text that Val
                    ' cannot read counts as 0.
                    If dr(0).Item("GreaterThan") Is DBNull.Value = False Then
                        If Val(strFldVal) < Val(dr(0).Item("GreaterThan").ToString) Then
                            strWrongPattern = "Data should be greater than equal to " & dr(0).Item("GreaterThan").ToString
                            Return False
                        End If
                    End If
                    If dr(0).Item("LessThan") Is DBNull.Value = False Then
                        If Val(strFldVal) > Val(dr(0).Item("LessThan").ToString) Then
                            strWrongPattern = "Data should be less than equal to " & dr(0).Item("LessThan").ToString
                            Return False
                        End If
                    End If

                    'validate the pattern
                    If dr(0).Item("Pattern").ToString = "" Then
                        Return True 'return true if pattern blank
                    End If

                    Dim Match As Match
                    Dim pass As Boolean
                    ' Regex.Match finds the first match anywhere in the text, so the value is also
                    ' required to equal the matched text. For example, "[0-9]+" on "12a" matches
                    ' only "12" and the value fails.
                    Match = Regex.Match(strFldVal, dr(0).Item("Pattern").ToString)
                    pass = Match.Success
                    If pass = False Then
                        strWrongPattern = dr(0).Item("ErrMessages").ToString
                    ElseIf Match.Value <> strFldVal Then
                        strWrongPattern = dr(0).Item("ErrMessages").ToString
                        pass = False
                    End If
                    Return pass
                Else
                    ' When the PatternId row is missing, the user is told and control falls
                    ' through to the length and decimal checks below.
                    MessageBox.Show("Validate Fixed Sheet :- PatternId not present", strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            ElseIf EnumId <> "" Then
                Dim drEnum() As DataRow
                ' The Enum table holds one row per allowed value for an EnumId. The value must
                ' equal one EnumVal, and the failure message comes from EnumErrorMsg when that
                ' table has a row for the id.
                drEnum = dsDll.Tables("Enum").Select("EnumId ='" & EnumId & "'")
                If drEnum.Length > 0 Then
                    strWrongPattern = ""
                    Dim i As Integer
                    For i = 0 To drEnum.Length - 1
                        If strFldVal = drEnum(i).Item("EnumVal").ToString Then
                            Return True
                        End If
                    Next
                    Dim drEnumMsg() As DataRow
                    drEnumMsg = dsDll.Tables("EnumErrorMsg").Select("EnumId ='" & EnumId & "'")
                    If drEnumMsg.Length > 0 Then
                        strWrongPattern = drEnumMsg(0).Item("ErrMessages").ToString
                    End If
                    Return False
                Else
                    ' As with a missing pattern, a missing EnumId row shows a message and falls
                    ' through to the length and decimal checks.
                    MessageBox.Show("Validate Fixed Sheet :- EnumId not present", strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If

            'checkintg for maxlength
            If MaxVal <> "" Then
                ' This point is reached only when the field has neither PatternId nor EnumId, or
                ' its lookup row was missing, because every other path has already returned. The
                ' length measured is the shared strExlValue, which Validation passes in as
                ' strFldVal.
                If strExlValue.Length > Val(MaxVal) Then
                    Return False
                End If
            End If

            ' MaxVal here counts the whole figure including the point, so the integer part may
            ' have MaxVal - (FractionDigit + 1) digits. With MaxVal "10" and FractionDigit "2"
            ' that allows 7: "12345678.5" fails on eight integer digits, "123.456" fails on three
            ' decimals, and "12345678" without a point fails on its length of 8.
            If FractionDigit <> "" Then
                If InStr(strFldVal, ".") > 0 Then
                    If ((InStr(strFldVal, ".") - 1) > (Val(MaxVal) - (Val(FractionDigit) + 1))) Then
                        strWrongPattern = "Invalid figure.(No. of digits allowed = " & Val(MaxVal) - (Val(FractionDigit) + 1) & " and No. of decimals allowed = " & Val(FractionDigit) & " )"
                        Return False
                    End If
                    If Mid(strFldVal, InStr(strFldVal, ".") + 1).Length > Val(FractionDigit) Then
                        strWrongPattern = "Invalid figure.(No. of digits allowed = " & Val(MaxVal) - (Val(FractionDigit) + 1) & " and No. of decimals allowed = " & Val(FractionDigit) & " )"
                        Return False
                    End If
                Else
                    If strFldVal.Length > (Val(MaxVal) - (Val(FractionDigit) + 1)) Then
                        strWrongPattern = "Invalid figure.(No. of digits allowed = " & Val(MaxVal) - (Val(FractionDigit) + 1) & " and No. of decimals allowed = " & Val(FractionDigit) & " )"
                        Return False
                    End If
                End If
            End If
            Return True
        End If
    End Function

End Class
