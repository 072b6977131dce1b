' Checks and reshapes filing data for this form: it flags duplicate keys in sheets loaded into
' dsExcel, validates a generated XML file against a schema, and rewrites XML text line by line
' using rule tables in dsDll. CheckUniqueValue records what it finds in the error records reached
' through dtTempView. ValidateXML and ValidationHandler share srFile and blnValidateXML, so the
' flag is reset and the writer opened before any handler call. InsertNillableElements and
' XMLOrdering each stream an input file into an output file and then delete the input. For form
' "29B", XMLOrdering hands the rest of the file to XMLOrderingExtra, which recurses over the held
' lines with a rising rule index.
Partial Public Class frmGeneralInfo
    Inherits System.Windows.Forms.Form

#Region " Find withouth character "
    'Purpose : Use to replace special character which may found in older utility sheet 
    'Arguments: strData=Original String , strspecalChar=Special Character for which string is to be replaced , strReplaceChar=String to replaced with 
    'Return Value: String 
    'Created:Or.10

    Private Function ReplaceSpecialChar(ByVal strData As String, ByVal strspecalChar As String, ByVal strReplaceChar As String) As String

        ' Each character of strspecalChar is replaced in turn, and CompareMethod.Text makes
        ' letters match regardless of case; e.g. "#@" with "_" turns "a#b@c" into "a_b_c". An
        ' empty strspecalChar runs no iterations and returns strData unchanged.
        For i = 0 To Len(strspecalChar) - 1
            strData = Replace(strData, Mid(strspecalChar, i + 1, 1), strReplaceChar, , , CompareMethod.Text)
        Next
        Return strData
    End Function
#End Region

#Region "Check Unique Value"
    'Purpose : Use to  the Check Row value duplicates or not in Excel sheet
    'Arguments: Sheet name , Col to check, row to be checked,Err Message
    'Return Value: Boolean
    'Created : 8/15/2009
    Private Function CheckUniqueValue(ByVal strsheet As String, ByVal intColumn As Int32, ByVal intstartRow As Int32, ByVal strErrMessage As String, Optional ByVal blnMoreThanoneCol As Boolean = False, Optional ByVal intColumn1 As Int32 = 0, Optional ByVal intstartRow1 As Int32 = 0) As Boolean
        'Collects error information into ErrTable
        Dim strArr() As String
        ' Compares each filled cell from the start row with every later cell in the same column,
        ' or pair of columns. For each equal pair it reports the later row in the error record for
        ' this sheet and column. A DataTable index is the sheet row minus 2 on the way in and plus
        ' 2 on the way out.
        Dim blnErrCollect As Boolean

        blnErrCollect = False

        ' Callers pass a 1-based column, but DataRow items are 0-based; the error-record filter
        ' adds 1 back, so records stay keyed by the 1-based number.
        intColumn -= 1

        'Check unique value in a column 


        If blnMoreThanoneCol = False Then

            ' The start index is the sheet row minus 2, e.g. intstartRow 5 gives index 3; the
            ' bound stops one row early because j always starts after i.
            For i = intstartRow - 2 To dsExcel.Tables(strsheet).Rows.Count - 2
                ' The first empty key ends the scan, so rows after a gap are never compared.
                If dsExcel.Tables(strsheet).Rows(i)(intColumn).ToString = "" Then Exit For
                For j = i + 1 To dsExcel.Tables(strsheet).Rows.Count - 1
                    ' The inner comparison also stops at the first empty cell below.
                    If dsExcel.Tables(strsheet).Rows(j)(intColumn).ToString = "" Then Exit For
                    ' E.g. if indexes 3 and 6 hold the same value, sheet row 8 is reported.
                    If dsExcel.Tables(strsheet).Rows(i)(intColumn) = dsExcel.Tables(strsheet).Rows(j)(intColumn) Then
                        strArr = New String() {"SheetName = '", strsheet, "' and Col = '", intColumn + 1, "'"}
                        ' Narrows the shared view to the single error record for this sheet and
                        ' column; dtTempView(0) needs such a record to exist already.
                        dtTempView.RowFilter = String.Concat(strArr)
                        If IsDBNull(dtTempView(0)("ErrRows")) Then
                            dtTempView(0)("ErrRows") = j + 2
                        Else
                            ' If the record holds a different message, the row list restarts for
                            ' this message; if it holds this one, the row is appended, e.g. "8"
                            ' becomes "8,11".
                            If InStr(dtTempView(0)("ErrDesc"), strErrMessage, CompareMethod.Text) <= 0 Then
                                dtTempView(0)("ErrRows") = j + 2
                            Else
                                dtTempView(0)("ErrRows") = dtTempView(0)("ErrRows") & "," & (j + 2)
                            End If
                        End If
                        ' Storing the message makes later duplicates for it append rather than
                        ' restart.
                        dtTempView(0)("ErrDesc") = strErrMessage
                        ' Clears the filter so the shared view shows every record again for the
                        ' next lookup.
                        dtTempView.RowFilter = ""
                        blnErrCollect = True
                    End If
                Next
            Next
        Else

            ' The second column is converted to 0-based like the first.
            intColumn1 -= 1
            For i = intstartRow - 2 To dsExcel.Tables(strsheet).Rows.Count - 2
                If dsExcel.Tables(strsheet).Rows(i)(intColumn).ToString = "" Then Exit For
                For j = i + 1 To dsExcel.Tables(strsheet).Rows.Count - 1
                    If dsExcel.Tables(strsheet).Rows(j)(intColumn).ToString = "" Then Exit For

                    ' Here a duplicate needs both columns equal; the error is still filed under
                    ' the first column.
                    If dsExcel.Tables(strsheet).Rows(i)(intColumn) = dsExcel.Tables(strsheet).Rows(j)(intColumn) And dsExcel.Tables(strsheet).Rows(i)(intColumn1) = dsExcel.Tables(strsheet).Rows(j)(intColumn1) Then
                        strArr = New String() {"SheetName = '", strsheet, "' and Col = '", intColumn + 1, "'"}
                        dtTempView.RowFilter = String.Concat(strArr)
                        If IsDBNull(dtTempView(0)("ErrRows")) Then
                            dtTempView(0)("ErrRows") = j + 2
                        Else
                            If InStr(dtTempView(0)("ErrDesc"), strErrMessage, CompareMethod.Text) <= 0 Then
                                dtTempView(0)("ErrRows") = j + 2
                            Else
                                dtTempView(0)("ErrRows") = dtTempView(0)("ErrRows") & "," & (j + 2)
                            End If
                        End If
                        dtTempView(0)("ErrDesc") = strErrMessage
                        dtTempView.RowFilter = ""
                        blnErrCollect = True
                    End If
                Next
            Next

        End If

        ' True only if at least one duplicate was written.
        Return blnErrCollect

    End Function

#End Region

#Region " Validating XML File on schema at run time "

    ''' <summary>
    ''' Validates strXMLFileName against the schema file strSchemaName in strAppPath, writing each
    ''' validation message to Error.txt beside the application and offering to open that file when
    ''' any were found.
    ''' </summary>
    Private Sub ValidateXML(ByVal strXMLFileName As String)

        Dim strErrFile As String
        ' The path is the same on each run, and the new StreamWriter overwrites the previous
        ' Error.txt.
        strErrFile = strAppPath & "\Error.txt"
        srFile = New System.IO.StreamWriter(strErrFile)

        ' Reset before reading because ValidationHandler only ever sets it to True.
        blnValidateXML = False
        Dim objXMLTextRead As New Xml.XmlTextReader(strXMLFileName)
        Dim rdValidateStream As New Xml.XmlValidatingReader(objXMLTextRead)
        rdValidateStream.ValidationType = Xml.ValidationType.Schema
        ' With no resolver on the document's reader, external references in the document are not
        ' fetched. On Mono a validating reader without a resolver drops its schemas as well, so
        ' the reader's is cleared once validation is set up.
        objXMLTextRead.XmlResolver = Nothing
        Dim xsCollection As New Xml.Schema.XmlSchemaCollection

        xsCollection.Add("", strAppPath & "\" & strSchemaName)
        rdValidateStream.Schemas.Add(xsCollection)
        AddHandler rdValidateStream.ValidationEventHandler, AddressOf ValidationHandler

        Try
            ' Reading to the end drives validation. With a handler attached, schema problems
            ' arrive through ValidationHandler instead of being thrown.
            While rdValidateStream.Read
            End While
            If blnValidateXML = True Then
                ' Flushes so the messages are on disk before the file is opened; the writer is
                ' closed only in Finally, which runs after that.
                srFile.Flush()
                If MessageBox.Show("Error found in XML File. Do you want to open the error File?", strMessageboxCaption, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                    ' Exit Sub still runs Finally, which closes both the reader and the writer.
                    Exit Sub
                Else
                    ' Opens the text file through the shell's file association.
                    System.Diagnostics.Process.Start(strErrFile)
                End If
            Else
                srFile.Close()
            End If
        Catch ex As Exception
            ' A malformed document or an unreadable schema ends up here; messages already written
            ' are flushed when Finally closes srFile.
            MessageBox.Show("Validate XML :-" & ex.Message, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            objXMLTextRead.Close()
            srFile.Close()
        End Try
    End Sub


    Private Sub ValidationHandler(ByVal sender As Object, ByVal args As Xml.Schema.ValidationEventArgs)
        ' Called for each warning or error during Read; it appends the message and marks the run
        ' as failed.
        srFile.WriteLine(args.Message)
        blnValidateXML = True
    End Sub

#End Region

#Region "XML Ordering"
    ''' <summary>
    ''' Copies strInputFile to strOutputFile, inserting default element lines from the dsDll rule
    ''' table where expected child elements are missing, then deletes the input. Each rule names a
    ''' parent start tag (LookUpafter), a preceding element (InsertAfter), the element expected next
    ''' (FindElement) and the text written when it is absent (InsertElement). Rules chain: a rule's
    ''' FindElement becomes the InsertAfter of the next lookup.
    ''' </summary>
    Private Sub InsertNillableElements(ByVal strInputFile As String, ByVal strOutputFile As String, ByVal strTableName As String)

        Dim SRRead As New System.IO.StreamReader(strInputFile)
        Dim SWWrite As New System.IO.StreamWriter(strOutputFile, False)
        Dim strLine As String
        Dim strFieldName As String
        ' Reads one line ahead, so lines are written only after the rules have seen them; the last
        ' line read is written after the loop.
        strLine = SRRead.ReadLine
        ' A local view over the rule table; it shadows the form-level dtTempView, so the filters
        ' set here leave that one untouched.
        Dim dtTempView As New DataView(dsDll.Tables(strTableName))

        While Not SRRead.EndOfStream
            For i = 0 To dsDll.Tables(strTableName).Rows.Count - 1
                ' A rule applies once the current line contains its parent start tag.
                If InStr(Trim(strLine), dsDll.Tables(strTableName).Rows(i)("LookUpafter").ToString, CompareMethod.Binary) > 0 Then
                    ' Copies lines unchanged until one starts with the rule's InsertAfter text, or
                    ' the input ends.
                    While Not Mid(Trim(strLine), 1, Trim(dsDll.Tables(strTableName).Rows(i)("InsertAfter").ToString).Length) = Trim(dsDll.Tables(strTableName).Rows(i)("InsertAfter").ToString) And strLine IsNot Nothing
                        SWWrite.WriteLine(strLine)
                        strLine = SRRead.ReadLine
                    End While

                    If Mid(Trim(strLine), 1, Trim(dsDll.Tables(strTableName).Rows(i)("InsertAfter").ToString).Length) = dsDll.Tables(strTableName).Rows(i)("InsertAfter").ToString Then
                        SWWrite.WriteLine(strLine)
                        strFieldName = Trim(strLine)
                        strLine = SRRead.ReadLine
                        If Mid(Trim(strLine), 1, Trim(dsDll.Tables(strTableName).Rows(i)("FindElement").ToString).Length) = Trim(dsDll.Tables(strTableName).Rows(i)("FindElement").ToString) Then
                            SWWrite.WriteLine(strLine)
                            strFieldName = Trim(strLine)
                            strLine = SRRead.ReadLine
                            ' The closing tag is made by replacing the leading "<" of LookUpafter,
                            ' e.g. "<Address>" gives "</Address>". Reaching it here means every
                            ' element after FindElement is missing, so the whole chain is written.
                            If Trim(strLine) = "</" & Mid(dsDll.Tables(strTableName).Rows(i)("LookUpafter").ToString, 2) Then
                                strFieldName = dsDll.Tables(strTableName).Rows(i)("FindElement").ToString
                                ' Each matching rule writes its InsertElement, and its FindElement
                                ' becomes the next InsertAfter, until no rule follows.
                                While (strFieldName <> "")
                                    dtTempView.RowFilter = "InsertAfter ='" & strFieldName & "' and LookUpafter = '" & dsDll.Tables(strTableName).Rows(i)("LookUpafter").ToString & "'"
                                    If dtTempView.Count > 0 Then
                                        For j = 0 To dtTempView.Count - 1
                                            SWWrite.WriteLine(dtTempView(j)("InsertElement").ToString)
                                            strFieldName = dtTempView(j)("FindElement").ToString
                                        Next
                                    Else
                                        strFieldName = ""
                                    End If
                                    dtTempView.RowFilter = ""
                                End While
                                ' Only one rule is applied per parent occurrence; the closing tag
                                ' itself is written after the rule loop.
                                Exit For
                            Else
                                strFieldName = dsDll.Tables(strTableName).Rows(i)("FindElement").ToString
                                While Trim(strLine) <> "</" & Mid(dsDll.Tables(strTableName).Rows(i)("LookUpafter").ToString, 2)
                                    ' The filter uses the opening tag of the last element seen:
                                    ' for "<Pin>123</Pin>", ">" is at 5, Mid from 2 for 4 gives
                                    ' "Pin>", so the filter uses "<Pin>".
                                    dtTempView.RowFilter = "InsertAfter ='<" & Mid(strFieldName, 2, InStr(strFieldName, ">", CompareMethod.Binary) - 1) & "' and LookUpafter ='" & dsDll.Tables(strTableName).Rows(i)("LookUpafter").ToString & "'"
                                    If dtTempView.Count > 0 Then
                                        For j = 0 To dtTempView.Count - 1
                                            ' A rule's element is inserted only when the current
                                            ' line does not already start with it; otherwise the
                                            ' real line is copied and reading moves on.
                                            If Not Mid(Trim(strLine), 1, Trim(dtTempView(j)("FindElement").ToString).Length) = dtTempView(j)("FindElement").ToString Then
                                                SWWrite.WriteLine(dtTempView(j)("InsertElement").ToString)
                                                strFieldName = dtTempView(j)("FindElement").ToString
                                            Else
                                                SWWrite.WriteLine(strLine)
                                                strFieldName = Trim(strLine)
                                                strLine = SRRead.ReadLine
                                            End If
                                        Next
                                    Else
                                        ' No rule follows this element, so the line is copied as
                                        ' it is.
                                        SWWrite.WriteLine(strLine)
                                        strFieldName = Trim(strLine)
                                        strLine = SRRead.ReadLine
                                    End If
                                    dtTempView.RowFilter = ""
                                End While
                            End If
                            ' At the closing tag, writes the chain of rules that follow the last
                            ' element seen before it.
                            If Trim(strLine) = "</" & Mid(dsDll.Tables(strTableName).Rows(i)("LookUpafter").ToString, 2) Then
                                strFieldName = "<" & Mid(strFieldName, 2, InStr(strFieldName, ">", CompareMethod.Binary) - 1)
                                While (strFieldName <> "")
                                    dtTempView.RowFilter = "InsertAfter ='" & strFieldName & "' and LookUpafter = '" & dsDll.Tables(strTableName).Rows(i)("LookUpafter").ToString & "'"
                                    If dtTempView.Count > 0 Then
                                        For j = 0 To dtTempView.Count - 1
                                            SWWrite.WriteLine(dtTempView(j)("InsertElement").ToString)
                                            strFieldName = dtTempView(j)("FindElement").ToString
                                        Next
                                    Else
                                        strFieldName = ""
                                    End If
                                    dtTempView.RowFilter = ""
                                End While
                            End If
                            Exit For
                        Else
                            ' The expected element was missing right after InsertAfter. Until the
                            ' parent closes, each rule following the last element writes its
                            ' InsertElement, and lines with no following rule are copied.
                            While Trim(strLine) <> "</" & Mid(dsDll.Tables(strTableName).Rows(i)("LookUpafter").ToString, 2)
                                strFieldName = "<" & Mid(strFieldName, 2, InStr(strFieldName, ">", CompareMethod.Binary) - 1)
                                dtTempView.RowFilter = "InsertAfter ='" & strFieldName & "' and LookUpafter = '" & dsDll.Tables(strTableName).Rows(i)("LookUpafter").ToString & "'"
                                If dtTempView.Count > 0 Then
                                    For j = 0 To dtTempView.Count - 1
                                        SWWrite.WriteLine(dtTempView(j)("InsertElement").ToString)
                                        strFieldName = dtTempView(j)("FindElement").ToString
                                    Next
                                Else
                                    SWWrite.WriteLine(strLine)
                                    strFieldName = Trim(strLine)
                                    strLine = SRRead.ReadLine
                                End If
                                dtTempView.RowFilter = ""
                            End While
                            ' Fills in the trailing chain. After the first rule, only rules whose
                            ' InsertAfter still matches the current element are used, and an
                            ' element already equal to FindElement is not written again.
                            If Trim(strLine) = "</" & Mid(dsDll.Tables(strTableName).Rows(i)("LookUpafter").ToString, 2) Then
                                strFieldName = "<" & Mid(strFieldName, 2, InStr(strFieldName, ">", CompareMethod.Binary) - 1)
                                dtTempView.RowFilter = "InsertAfter ='" & strFieldName & "' and LookUpafter ='" & dsDll.Tables(strTableName).Rows(i)("LookUpafter").ToString & "'"
                                For j = 0 To dtTempView.Count - 1
                                    If j > 0 Then
                                        If Not Mid(Trim(strFieldName), 1, Trim(dtTempView(j)("InsertAfter").ToString).Length) = dtTempView(j)("InsertAfter").ToString Then
                                            Exit For
                                        End If
                                    End If
                                    If Not Mid(Trim(strFieldName), 1, Trim(dtTempView(j)("FindElement").ToString).Length) = dtTempView(j)("FindElement").ToString Then
                                        SWWrite.WriteLine(dtTempView(j)("InsertElement").ToString)
                                        strFieldName = dtTempView(j)("FindElement").ToString
                                    End If
                                Next
                                ' Cleared so no stale element name carries into the next rule or
                                ' line.
                                strFieldName = ""
                                dtTempView.RowFilter = ""
                            End If
                        End If
                    End If
                End If
            Next
            ' Writes the current line, often the parent's closing tag, and advances.
            SWWrite.WriteLine(strLine)
            strLine = SRRead.ReadLine
        End While
        SWWrite.WriteLine(strLine)
        SWWrite.Flush()
        SWWrite.Close()
        SRRead.Close()
        ' The input is removed only after the output is flushed and closed.
        System.IO.File.Delete(strInputFile)
    End Sub

    ''' <summary>
    ''' Moves element blocks to earlier positions in the file. For a rule row, when a line contains
    ''' InsertBefore, the lines up to the rule's ElementStart are held in strData. The block from
    ''' ElementStart through ElementEnd is written first, and the held lines follow it. The input
    ''' file is deleted at the end.
    ''' </summary>
    Private Sub XMLOrdering(ByVal strInputFile As String, ByVal strOutputFile As String, ByVal strTableName As String)

        Dim SRRead As New System.IO.StreamReader(strInputFile)
        Dim SWWrite As New System.IO.StreamWriter(strOutputFile, False)
        Dim strLine, strTemp, strData As String
        strLine = SRRead.ReadLine

        While Not SRRead.EndOfStream
            For i = 0 To dsDll.Tables(strTableName).Rows.Count - 1
                If InStr(Trim(strLine), dsDll.Tables(strTableName).Rows(i)("InsertBefore").ToString, CompareMethod.Binary) > 0 Then
                    ' Holds the displaced lines; the IsNot Nothing test stops at the end of input.
                    While Not Trim(strLine) = dsDll.Tables(strTableName).Rows(i)("ElementStart").ToString And strLine IsNot Nothing
                        strData = strData & vbCrLf & strLine
                        strLine = SRRead.ReadLine
                    End While
                    ' ElementStart never appeared, so the held lines are written unchanged.
                    If strLine Is Nothing Then
                        SWWrite.WriteLine(strData)
                        Exit For
                    End If
                    Do
                        ' Copies the block being moved ahead of the held lines.
                        While Not Trim(strLine) = dsDll.Tables(strTableName).Rows(i)("ElementEnd").ToString
                            SWWrite.WriteLine(strLine)
                            strLine = SRRead.ReadLine
                        End While
                        SWWrite.WriteLine(strLine)
                        ' For form "29B", the rest of the file is gathered and reordered by
                        ' XMLOrderingExtra instead of returning to this loop.
                        If strFormNo = "29B" Then
                            strLine = SRRead.ReadLine
                            ' Ends with the file's last line in strLine, outside strData, and the
                            ' line before it in strTemp; the last line is written after the outer
                            ' loop.
                            While (Not SRRead.EndOfStream)
                                strTemp = strLine
                                strData = strData & vbCrLf & strLine
                                strLine = SRRead.ReadLine
                            End While
                            ' If another block for the same rule remains, i is lowered so
                            ' XMLOrderingExtra starts again at this rule; otherwise it starts at
                            ' the next rule, e.g. with i at 2 it passes 2 or 3.
                            If InStr(Trim(strData), dsDll.Tables(strTableName).Rows(i)("ElementStart").ToString, CompareMethod.Binary) > 0 Then
                                i = i - 1
                            End If
                            ' XMLOrderingExtra writes every held line except the last, which is
                            ' strTemp, so strTemp is written next.
                            XMLOrderingExtra(strData.Split(vbCrLf), SWWrite, i + 1, strTableName)
                            SWWrite.WriteLine(strTemp)
                            ' Exit While leaves the outer read loop, not the Do, so the final
                            ' WriteLine writes the last line.
                            Exit While
                        Else
                            strTemp = SRRead.ReadLine
                            ' For forms "3CA-3CD" and "3CB-3CD", a block that directly follows
                            ' another is moved too, before the held lines are released.
                            If InStr(Trim(strTemp), dsDll.Tables(strTableName).Rows(i)("ElementStart").ToString, CompareMethod.Binary) > 0 And (strFormNo = "3CA-3CD" Or strFormNo = "3CB-3CD") Then
                                strLine = strTemp
                            Else
                                ' The held lines go after the moved blocks; strTemp becomes the
                                ' current line and is written after the rule loop.
                                SWWrite.WriteLine(strData)
                                strData = ""
                                strLine = strTemp
                                ' No further rule is tried on this line.
                                Exit For
                            End If
                        End If
                    Loop
                End If
            Next
            SWWrite.WriteLine(strLine)
            strLine = SRRead.ReadLine
        End While
        SWWrite.WriteLine(strLine)
        SWWrite.Flush()
        SWWrite.Close()
        SRRead.Close()
        System.IO.File.Delete(strInputFile)
    End Sub

    ''' <summary>
    ''' Recursive counterpart of XMLOrdering for an array of lines. It applies rules from index
    ''' intCount onward and writes to strWriter. After moving one block, it passes the held lines
    ''' plus the rest of the array to a new call, so each call makes at most one move.
    ''' </summary>
    Private Sub XMLOrderingExtra(ByVal strText() As String, ByRef strWriter As System.IO.StreamWriter, ByVal intCount As Integer, ByVal strTableName As String)

        Dim strData As String
        Dim strLine As String
        Dim blnExit As Boolean

        ' strText(0) is skipped because the buffer passed in starts with a line break; the array
        ' needs at least two items.
        strLine = strText(1)

        For j = 2 To strText.Length - 1
            For i = intCount To dsDll.Tables(strTableName).Rows.Count - 1
                If InStr(Trim(strLine), dsDll.Tables(strTableName).Rows(i)("InsertBefore").ToString, CompareMethod.Binary) > 0 Then
                    ' Holds lines until the rule's ElementStart appears.
                    While Not strLine.Trim = dsDll.Tables(strTableName).Rows(i)("ElementStart").ToString

                        strData = strData & vbCrLf & strLine
                        strLine = strText(j)


                        ' The lines ran out before ElementStart. If the last line is the form's
                        ' closing tag, with or without the ns2 prefix, the held lines are passed
                        ' on with the next rule; otherwise they are written as they are.
                        If j = strText.Length - 1 Then
                            If strLine.Trim = "</F" & strFormNo & ">" Then
                                strData = strData & vbCrLf & strLine
                                XMLOrderingExtra(strData.Split(vbCrLf), strWriter, i + 1, strTableName)
                                blnExit = True
                            ElseIf strLine.Trim = "</ns2:F" & strFormNo & ">" Then
                                strData = strData & vbCrLf & strLine
                                XMLOrderingExtra(strData.Split(vbCrLf), strWriter, i + 1, strTableName)
                                blnExit = True
                            Else
                                strWriter.WriteLine(strData)
                            End If
                            Exit For

                        End If
                        j = j + 1
                    End While

                    ' Writes the moved block ahead of the held lines.
                    While Not strLine.Trim = dsDll.Tables(strTableName).Rows(i)("ElementEnd").ToString
                        strWriter.WriteLine(strLine)
                        strLine = strText(j)
                        j = j + 1
                    End While
                    strWriter.WriteLine(strLine)
                    ' Appends all remaining lines to the held ones for the next call.
                    While Not j = strText.Length
                        strLine = strText(j)
                        strData = strData & vbCrLf & strLine
                        j = j + 1
                    End While
                    ' Uses the same rule again if another of its blocks remains, otherwise the
                    ' next rule.
                    If InStr(Trim(strData), dsDll.Tables(strTableName).Rows(i)("ElementStart").ToString, CompareMethod.Binary) > 0 Then
                        i = i - 1
                    End If
                    XMLOrderingExtra(strData.Split(vbCrLf), strWriter, i + 1, strTableName)
                    blnExit = True
                End If
            Next
            ' Once a nested call has taken over the remaining lines, this call writes nothing
            ' more.
            If blnExit Then
                Exit Sub
            End If
            ' No rule moved anything, so the line is written as is; the last array item is left
            ' for the caller to write.
            strWriter.WriteLine(strLine)
            strLine = strText(j)
        Next

    End Sub

#End Region


End Class
