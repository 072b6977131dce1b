' Checks spreadsheet data for repeated values and validates and reshapes XML text files. The
' duplicate check reads the sheets in dsExcel and records offending rows in dtTempView. Schema
' validation writes every validation message to Error.txt under strAppPath through the shared
' srFile and blnValidateXML, which ValidateXML resets before reading. Two line-by-line passes are
' driven by rule tables in dsDll: InsertNillableElements writes listed elements that are absent
' inside a parent, and XMLOrdering moves configured element blocks ahead of other lines, handing
' form 29B to the recursive XMLOrderingExtra. Both passes read one file, write another and then
' delete the input, so using the same path for both loses the output.
Imports System.IO
Imports System.Xml
Imports System.Xml.Schema
Imports System.Windows.forms
Partial Public Class frmMainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each character of strspecalChar is replaced in turn, wherever it appears in strData,
    ''' ignoring case; for example "a/b\c" with "/\" and "-" gives "a-b-c". Because replacements run
    ''' in order, a replacement text containing a later listed character is itself replaced. An
    ''' empty strspecalChar leaves strData unchanged.
    ''' </summary>
    Private Function ReplaceSpecialChar(ByVal strData As String, ByVal strspecalChar As String, ByVal strReplaceChar As String) As String
        ' Mid counts from 1, hence i + 1.
        For i = 0 To Len(strspecalChar) - 1
            strData = Replace(strData, Mid(strspecalChar, i + 1, 1), strReplaceChar, , , CompareMethod.Text)
        Next
        Return strData
    End Function
    ''' <summary>
    ''' Reports whether column intColumn (numbered from 1, as on the sheet) repeats a value,
    ''' comparing each row from intstartRow with every later row; with blnMoreThanoneCol both
    ''' intColumn and intColumn1 must match. Sheet rows map to table rows as row minus 2, so the
    ''' scan starts at intstartRow - 2 and a hit is stored as index + 2; with intstartRow 2 and
    ''' values A, B, A the duplicate at index 2 is stored as row 4.
    ''' </summary>
    Private Function CheckUniqueValue(ByVal strsheet As String, ByVal intColumn As Integer, ByVal intstartRow As Integer, ByVal strErrMessage As String, Optional ByVal blnMoreThanoneCol As Boolean = False, Optional ByVal intColumn1 As Integer = 0, Optional ByVal intstartRow1 As Integer = 0) As Boolean
        Dim blnretflag As Boolean = False

        ' Item needs a zero-based index; the RowFilter adds 1 back so Col keeps the sheet
        ' numbering.
        intColumn = intColumn - 1
        If blnMoreThanoneCol = False Then
            For i = intstartRow - 2 To dsExcel.Tables(strsheet).Rows.Count - 2
                ' A blank cell ends the scan, so values below the first empty cell in the column
                ' are never compared.
                If dsExcel.Tables(strsheet).Rows(i).Item(intColumn).ToString = "" Then Exit For
                For j = i + 1 To dsExcel.Tables(strsheet).Rows.Count - 1
                    If dsExcel.Tables(strsheet).Rows(j).Item(intColumn).ToString = "" Then Exit For
                    If dsExcel.Tables(strsheet).Rows(i).Item(intColumn) = dsExcel.Tables(strsheet).Rows(j).Item(intColumn) Then
                        ' Hits are stored on the single dtTempView row for this sheet and column,
                        ' so such a row must already exist for dtTempView(0) to succeed.
                        dtTempView.RowFilter = "SheetName = '" & strsheet & "' and Col = '" & CStr(intColumn + 1) & "'"
                        ' ErrRows holds a comma list of row numbers. An empty value starts the
                        ' list. When ErrDesc holds a different message, the old list is replaced.
                        ' Only a repeat of the same message appends, so "4" becomes "4,7".
                        If IsDBNull(dtTempView(0).Item("ErrRows")) Then
                            dtTempView(0).Item("ErrRows") = j + 2
                        Else
                            If InStr(dtTempView(0).Item("ErrDesc"), strErrMessage, CompareMethod.Text) <= 0 Then
                                dtTempView(0).Item("ErrRows") = j + 2
                            Else
                                dtTempView(0).Item("ErrRows") = dtTempView(0).Item("ErrRows") & "," & j + 2
                            End If
                        End If
                        ' ErrDesc keeps only the last message written, and the next hit compares
                        ' against it.
                        dtTempView(0).Item("ErrDesc") = strErrMessage
                        ' Clearing the filter restores the full view for the next lookup.
                        dtTempView.RowFilter = ""
                        blnretflag = True
                    End If
                Next
            Next
        Else
            ' The second column is converted the same way, but hits are still filed under the
            ' first column's Col entry.
            intColumn1 = intColumn1 - 1
            For i = intstartRow - 2 To dsExcel.Tables(strsheet).Rows.Count - 2
                If dsExcel.Tables(strsheet).Rows(i).Item(intColumn).ToString = "" Then Exit For
                For j = i + 1 To dsExcel.Tables(strsheet).Rows.Count - 1
                    If dsExcel.Tables(strsheet).Rows(j).Item(intColumn).ToString = "" Then Exit For
                    If dsExcel.Tables(strsheet).Rows(i).Item(intColumn) = dsExcel.Tables(strsheet).Rows(j).Item(intColumn) And dsExcel.Tables(strsheet).Rows(i).Item(intColumn1) = dsExcel.Tables(strsheet).Rows(j).Item(intColumn1) Then
                        dtTempView.RowFilter = "SheetName = '" & strsheet & "' and Col = '" & CStr(intColumn + 1) & "'"
                        If IsDBNull(dtTempView(0).Item("ErrRows")) Then
                            dtTempView(0).Item("ErrRows") = j + 2
                        Else
                            If InStr(dtTempView(0).Item("ErrDesc"), strErrMessage, CompareMethod.Text) <= 0 Then
                                dtTempView(0).Item("ErrRows") = j + 2
                            Else
                                dtTempView(0).Item("ErrRows") = dtTempView(0).Item("ErrRows") & "," & j + 2
                            End If
                        End If
                        dtTempView(0).Item("ErrDesc") = strErrMessage
                        dtTempView.RowFilter = ""
                        blnretflag = True
                    End If
                Next
            Next
        End If
        ' False when no pair matched, including when the start row lies past the data or its first
        ' cell is blank.
        Return blnretflag
    End Function
    'Function to Validate XML file using Error.txt file in ValidateError Text Path (Error.txt will be crate while validation Process )

    Private Sub ValidateXML(ByVal strXMLFileName As String)
        ' Reads all of strXMLFileName through a schema-validating reader against strSchemaName in
        ' strAppPath, with ValidationHandler collecting messages. When any were written, the user
        ' may open the log; otherwise the empty log is closed.
        Dim myStrm As XmlTextReader
        Dim myValidator As XmlValidatingReader
        Dim strErrFile As String

        ' Opening a StreamWriter on a path overwrites the file, so each call starts a fresh
        ' Error.txt.
        strErrFile = strAppPath & "\Error.txt"

        ' srFile is a form field rather than a local because ValidationHandler writes to it from
        ' the event.
        srFile = New System.IO.StreamWriter(strErrFile)
        ' Reset before reading so a failure from an earlier run is not reported again.
        blnValidateXML = False
        myStrm = New XmlTextReader(strXMLFileName)
        myValidator = New XmlValidatingReader(myStrm)
        myValidator.ValidationType = ValidationType.Schema
        ' With no resolver on the input's reader, external references in the input are not
        ' fetched. On Mono a validating reader without a resolver drops its schemas as well, so
        ' the reader's is cleared once validation is set up.
        myStrm.XmlResolver = Nothing

        Dim mySchema As New XmlSchemaCollection
        ' This line is outside the Try below, so an exception while loading the schema goes to the
        ' caller rather than to the message box.
        mySchema.Add("", strAppPath & "\" & strSchemaName)

        myValidator.Schemas.Add(mySchema)
        ' With a handler attached, the reader raises an event for each problem and keeps reading
        ' instead of throwing at the first one.
        AddHandler myValidator.ValidationEventHandler, AddressOf ValidationHandler
        Try
            ' Reading every node is what drives validation; the nodes themselves are not needed.
            While myValidator.Read()
            End While

            If blnValidateXML = True Then
                ' Flushing puts the messages on disk before the file is opened, since srFile is
                ' still open at that point.
                srFile.Flush()
                ' Choosing No leaves through Exit Sub, which still runs the Finally block.
                If MessageBox.Show("Error found in XML File. Do you want to open the error File?", strMessageboxCaption, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Exit Sub

                ' Starting a process with a file path opens it in the program the shell associates
                ' with it.
                System.Diagnostics.Process.Start(strErrFile)
            Else
                srFile.Close()
            End If

        Catch ex As Exception
            MessageBox.Show("Validate XML :-" & ex.Message, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            ' Runs on every path, including the early exit and a caught exception, so the input
            ' and the log are always closed.
            myStrm.Close()
            srFile.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Every message, warning or error alike, becomes one line of Error.txt and marks the run as
    ''' failed.
    ''' </summary>
    Private Sub ValidationHandler(ByVal sender As Object, ByVal args As ValidationEventArgs)
        srFile.WriteLine(args.Message)
        blnValidateXML = True
    End Sub
    'Function to Add Lability Element in XML file as not include in Schema file

    Private Sub InsertNillableElements(ByVal strInputFile As String, ByVal strOutputFile As String, ByVal strTableName As String)
        ' Copies strInputFile line by line to strOutputFile. Inside each parent whose opening line
        ' contains a rule's LookUpafter, it writes the InsertElement text of rules whose element
        ' is absent. Rules chain: a rule applies after the element in its InsertAfter, and its
        ' FindElement names the element it supplies, which is the InsertAfter of the next rule.
        ' Each test is on a trimmed whole line or its prefix, so one element per line is assumed.
        Dim FileIn As StreamReader
        Dim FileOut As StreamWriter
        Dim strInputLine As String
        Dim strInsertedElement As String = ""
        Dim dtLookupView As DataView
        FileIn = New StreamReader(strInputFile)
        FileOut = New StreamWriter(strOutputFile, False)

        'read input file
        strInputLine = FileIn.ReadLine()

        ' A second view of the same rule table follows the chain; its filter is cleared after each
        ' lookup.
        dtLookupView = New DataView(dsDll.Tables(strTableName))
        'loop for till end of file
        Do While Not (FileIn.EndOfStream)
            'search for element which need to arrage
            For i = 0 To dsDll.Tables(strTableName).Rows.Count - 1
                'if Element available in Line then perform loop and write element which need to add
                If InStr(Trim(strInputLine), dsDll.Tables(strTableName).Rows(i).Item("LookUpafter").ToString, CompareMethod.Binary) > 0 Then
                    ' Lines are copied through until one starts with InsertAfter, or to the end of
                    ' the file when the parent has no such line.
                    While Mid(Trim(strInputLine), 1, Trim(dsDll.Tables(strTableName).Rows(i).Item("InsertAfter").ToString).Length) <> Trim(dsDll.Tables(strTableName).Rows(i).Item("InsertAfter").ToString) And strInputLine IsNot Nothing
                        FileOut.WriteLine(strInputLine)
                        strInputLine = FileIn.ReadLine()
                    End While

                    ' At end of file the line is Nothing and trims to "", so this test fails and
                    ' nothing is inserted for the rule.
                    If Mid(Trim(strInputLine), 1, Trim(dsDll.Tables(strTableName).Rows(i).Item("InsertAfter").ToString).Length) = dsDll.Tables(strTableName).Rows(i).Item("InsertAfter").ToString Then
                        FileOut.WriteLine(strInputLine)
                        strInsertedElement = Trim(strInputLine)
                        strInputLine = FileIn.ReadLine()

                        ' Three cases follow from the line after InsertAfter: the first expected
                        ' element is present and the parent closes next, it is present and more
                        ' lines follow, or it is absent.
                        If Mid(Trim(strInputLine), 1, Trim(dsDll.Tables(strTableName).Rows(i).Item("FindElement").ToString).Length) = Trim(dsDll.Tables(strTableName).Rows(i).Item("FindElement").ToString) Then
                            FileOut.WriteLine(strInputLine)
                            strInsertedElement = Trim(strInputLine)
                            strInputLine = FileIn.ReadLine()
                            ' The closing tag drops the first character of LookUpafter: "<PartA>"
                            ' gives "</PartA>".
                            If Trim(strInputLine) = "</" & Mid(dsDll.Tables(strTableName).Rows(i).Item("LookUpafter").ToString, 2) Then
                                strInsertedElement = dsDll.Tables(strTableName).Rows(i).Item("FindElement").ToString
                                ' From FindElement, each following rule writes its InsertElement
                                ' and passes on its own FindElement, so the rest of the chain is
                                ' written before the closing line; the walk stops when no rule
                                ' follows.
                                While strInsertedElement <> ""
                                    dtLookupView.RowFilter = "InsertAfter ='" & strInsertedElement & "' and LookUpafter = '" & dsDll.Tables(strTableName).Rows(i).Item("LookUpafter").ToString & "'"
                                    If dtLookupView.Count > 0 Then
                                        For j = 0 To dtLookupView.Count - 1
                                            FileOut.WriteLine(dtLookupView(j).Item("InsertElement").ToString)
                                            strInsertedElement = dtLookupView(j).Item("FindElement").ToString
                                        Next
                                    Else
                                        strInsertedElement = ""
                                    End If

                                    dtLookupView.RowFilter = ""
                                End While
                                ' Only one rule is applied to this parent; the closing line is
                                ' written at the bottom of the loop.
                                Exit For

                            Else

                                strInsertedElement = dsDll.Tables(strTableName).Rows(i).Item("FindElement").ToString
                                While Trim(strInputLine) <> "</" & Mid(dsDll.Tables(strTableName).Rows(i).Item("LookUpafter").ToString, 2)
                                    ' The opening tag of the last element is Mid from position 2
                                    ' through the first ">", with "<" in front: for
                                    ' "<Name>Ann</Name>" InStr finds ">" at 6, Mid gives "Name>",
                                    ' and the filter looks for InsertAfter "<Name>".
                                    dtLookupView.RowFilter = "InsertAfter ='<" & Mid(strInsertedElement, 2, InStr(strInsertedElement, ">", CompareMethod.Binary) - 1) & "' and LookUpafter ='" & dsDll.Tables(strTableName).Rows(i).Item("LookUpafter").ToString & "'"
                                    If dtLookupView.Count > 0 Then
                                        For j = 0 To dtLookupView.Count - 1
                                            ' Each rule following the last element either finds
                                            ' its element on the current line, which is copied and
                                            ' becomes the last element, or has its InsertElement
                                            ' written in its place.
                                            If Mid(Trim(strInputLine), 1, Trim(dtLookupView(j).Item("FindElement").ToString).Length) <> dtLookupView(j).Item("FindElement").ToString Then
                                                FileOut.WriteLine(dtLookupView(j).Item("InsertElement").ToString)
                                                strInsertedElement = dtLookupView(j).Item("FindElement").ToString
                                            Else
                                                FileOut.WriteLine(strInputLine)
                                                strInsertedElement = Trim(strInputLine)
                                                strInputLine = FileIn.ReadLine()
                                            End If
                                        Next
                                    Else
                                        ' Lines that no rule follows are copied unchanged.
                                        FileOut.WriteLine(strInputLine)
                                        strInsertedElement = Trim(strInputLine)
                                        strInputLine = FileIn.ReadLine()
                                    End If
                                    dtLookupView.RowFilter = ""
                                End While


                                ' At the parent's closing line, the chain after the last element
                                ' is written as in the first case.
                                If Trim(strInputLine) = "</" & Mid(dsDll.Tables(strTableName).Rows(i).Item("LookUpafter").ToString, 2) Then
                                    strInsertedElement = "<" & Mid(strInsertedElement, 2, InStr(strInsertedElement, ">", CompareMethod.Binary) - 1)
                                    While strInsertedElement <> ""
                                        dtLookupView.RowFilter = "InsertAfter ='" & strInsertedElement & "' and LookUpafter = '" & dsDll.Tables(strTableName).Rows(i).Item("LookUpafter").ToString & "'"
                                        If dtLookupView.Count > 0 Then
                                            For j = 0 To dtLookupView.Count - 1
                                                FileOut.WriteLine(dtLookupView(j).Item("InsertElement").ToString)
                                                strInsertedElement = dtLookupView(j).Item("FindElement").ToString
                                            Next
                                        Else
                                            strInsertedElement = ""
                                        End If

                                        dtLookupView.RowFilter = ""
                                    End While
                                End If

                                Exit For
                            End If
                        Else

                            ' When the first expected element is absent, lines are walked up to
                            ' the parent's close. For each line, the InsertElement of the rules
                            ' following the last element is written, and the line itself is copied
                            ' when no rule follows.
                            While Trim(strInputLine) <> "</" & Mid(dsDll.Tables(strTableName).Rows(i).Item("LookUpafter").ToString, 2)
                                strInsertedElement = "<" & Mid(strInsertedElement, 2, InStr(strInsertedElement, ">", CompareMethod.Binary) - 1)
                                dtLookupView.RowFilter = "InsertAfter ='" & strInsertedElement & "' and LookUpafter = '" & dsDll.Tables(strTableName).Rows(i).Item("LookUpafter").ToString & "'"
                                If dtLookupView.Count > 0 Then
                                    For j = 0 To dtLookupView.Count - 1
                                        FileOut.WriteLine(dtLookupView(j).Item("InsertElement").ToString)
                                        strInsertedElement = dtLookupView(j).Item("FindElement").ToString
                                    Next
                                Else
                                    FileOut.WriteLine(strInputLine)
                                    strInsertedElement = Trim(strInputLine)
                                    strInputLine = FileIn.ReadLine()
                                End If

                                dtLookupView.RowFilter = ""
                            End While
                            If Trim(strInputLine) = "</" & Mid(dsDll.Tables(strTableName).Rows(i).Item("LookUpafter").ToString, 2) Then
                                strInsertedElement = "<" & Mid(strInsertedElement, 2, InStr(strInsertedElement, ">", CompareMethod.Binary) - 1)
                                dtLookupView.RowFilter = "InsertAfter ='" & strInsertedElement & "' and LookUpafter ='" & dsDll.Tables(strTableName).Rows(i).Item("LookUpafter").ToString & "'"

                                ' At the close, the rules after the last element are written in
                                ' order. After the first rule, one is used only while the element
                                ' just supplied starts with its InsertAfter. A rule is skipped
                                ' when the last element already starts with its FindElement.
                                For j = 0 To dtLookupView.Count - 1
                                    If j > 0 Then
                                        If Mid(Trim(strInsertedElement), 1, Trim(dtLookupView(j).Item("InsertAfter").ToString).Length) <> dtLookupView(j).Item("InsertAfter").ToString Then
                                            Exit For
                                        End If
                                    End If

                                    If Mid(Trim(strInsertedElement), 1, Trim(dtLookupView(j).Item("FindElement").ToString).Length) <> dtLookupView(j).Item("FindElement").ToString Then

                                        FileOut.WriteLine(dtLookupView(j).Item("InsertElement").ToString)
                                        strInsertedElement = dtLookupView(j).Item("FindElement").ToString

                                    End If
                                Next
                                ' Cleared so the next matching rule starts without a remembered
                                ' element.
                                strInsertedElement = ""
                                dtLookupView.RowFilter = ""
                            End If
                        End If
                    End If
                End If
            Next
            ' Every line reaching here, matched or not, is copied before the next is read.
            FileOut.WriteLine(strInputLine)
            strInputLine = FileIn.ReadLine()
        Loop
        ' The last line is read before EndOfStream turns true, so it is still held here and
        ' written after the loop.
        FileOut.WriteLine(strInputLine)
        FileOut.Flush()
        FileOut.Close()
        ' Both streams are closed before the input file is deleted below.
        FileIn.Close()

        '--------------At last delete InputTextFile
        File.Delete(strInputFile)

    End Sub

    'Function to Re-arrange element in Form  using DLLform table structure given by Income tax dept.

    Private Sub XMLOrdering(ByVal strInputFile As String, ByVal strOutputFile As String, ByVal strTableName As String)
        ' Copies strInputFile to strOutputFile, moving each rule's block from ElementStart to
        ' ElementEnd ahead of the lines starting at the first line that contains the rule's
        ' InsertBefore. The skipped lines are held in strData and written after the block, so the
        ' two swap places.
        Dim FileIn As StreamReader
        Dim FileOut As StreamWriter
        Dim strInputLine As String, strElementNotFound As String = ""
        Dim strData As String = ""
        FileIn = New StreamReader(strInputFile)
        FileOut = New StreamWriter(strOutputFile, False)

        'read input file
        strInputLine = FileIn.ReadLine()


        Do While Not (FileIn.EndOfStream)
            'search for element which need to arrage
            For i = 0 To dsDll.Tables(strTableName).Rows.Count - 1
                'if Element available in Line then perform loop and write element which need to insert before
                If InStr(Trim(strInputLine), dsDll.Tables(strTableName).Rows(i).Item("InsertBefore").ToString, CompareMethod.Binary) > 0 Then
                    ' Buffering stops at a line whose trimmed text equals ElementStart exactly, or
                    ' at end of file when ReadLine returns Nothing.
                    While Trim(strInputLine) <> dsDll.Tables(strTableName).Rows(i).Item("ElementStart").ToString And strInputLine IsNot Nothing
                        strData = strData & vbCrLf & strInputLine
                        strInputLine = FileIn.ReadLine()
                    End While
                    ' If the element never appears, the buffered lines are written unchanged and
                    ' nothing is moved.
                    If strInputLine Is Nothing Then
                        FileOut.WriteLine(strData)
                        Exit For
                    End If
                    While True 'repeat for multiple Element
                        ' ElementEnd must follow ElementStart, since this loop has no end-of-file
                        ' test.
                        While Trim(strInputLine) <> dsDll.Tables(strTableName).Rows(i).Item("ElementEnd").ToString
                            FileOut.WriteLine(strInputLine)
                            strInputLine = FileIn.ReadLine()
                        End While
                        'write element end line and last line then exit
                        FileOut.WriteLine(strInputLine)
                        ' For form 29B the rest of the file is buffered and passed to
                        ' XMLOrderingExtra for the remaining rules, and the main loop ends.
                        If strFormNo = "29B" Then
                            strInputLine = FileIn.ReadLine()
                            While Not FileIn.EndOfStream
                                strElementNotFound = strInputLine
                                strData = strData & vbCrLf & strInputLine
                                strInputLine = FileIn.ReadLine()

                            End While
                            ' If the buffered rest still holds this rule's ElementStart, i steps
                            ' back so the recursion starts again at the same rule; otherwise it
                            ' starts at the next one.
                            If InStr(Trim(strData), dsDll.Tables(strTableName).Rows(i).Item("ElementStart").ToString, CompareMethod.Binary) > 0 Then
                                i = i - 1

                            End If
                            ' strData begins with vbCrLf, so the split on Cr yields an empty first
                            ' piece and pieces starting with a line feed; XMLOrderingExtra starts
                            ' at index 1 for that reason.
                            XMLOrderingExtra(strData.Split(ControlChars.Cr), FileOut, i + 1, strTableName)
                            FileOut.WriteLine(strElementNotFound)
                            Exit Do
                        End If

                        ' The line after ElementEnd is read ahead. For forms 3CA-3CD and 3CB-3CD,
                        ' another ElementStart there starts a further block written before the
                        ' buffer.
                        strElementNotFound = FileIn.ReadLine()
                        'For 3ca to 3cd and 3cb to 3cd Check this file not at same level so separated this file
                        If InStr(Trim(strElementNotFound), dsDll.Tables(strTableName).Rows(i).Item("ElementStart").ToString, CompareMethod.Binary) > 0 And (strFormNo = "3CA-3CD" Or strFormNo = "3CB-3CD") Then
                            strInputLine = strElementNotFound 'must assign not found element in strinputline for next iteration
                            Continue While
                        Else
                            Exit While
                        End If

                    End While
                    ' The buffered lines follow the moved blocks. The read-ahead line then becomes
                    ' current and is written at the bottom of the Do loop.
                    FileOut.WriteLine(strData)
                    strData = ""
                    strInputLine = strElementNotFound
                    Exit For

                End If
            Next

            FileOut.WriteLine(strInputLine)
            strInputLine = FileIn.ReadLine()
        Loop

        ' After the loop, the line in hand is written: the file's last line, or the last one read
        ' in the 29B branch.
        FileOut.WriteLine(strInputLine)
        FileOut.Flush()
        FileOut.Close()
        FileIn.Close()

        '--------------At last delete InputTextFile
        File.Delete(strInputFile)

    End Sub
    'Function for 29B schema file to rearrange xml file

    Private Sub XMLOrderingExtra(ByVal strText() As String, ByRef strWriter As StreamWriter, ByVal intCount As Integer, ByVal strTableName As String)
        ' Applies the rules from intCount onward to the lines in strText, as XMLOrdering does. It
        ' buffers from the line containing InsertBefore up to ElementStart, writes the block
        ' through ElementEnd, then passes all remaining lines to a recursive call. strInputLine is
        ' the line in hand and j the index of the next line.
        Dim strInputLine As String = strText(1), strData As String = ""
        Dim blnretflag As Boolean
        For j = 2 To strText.Length - 1
            ' Rules before intCount were already applied by the caller.
            For i = intCount To dsDll.Tables(strTableName).Rows.Count - 1
                'if Element available in Line then perform loop and write element which need to insert before
                If InStr(Trim(strInputLine), dsDll.Tables(strTableName).Rows(i).Item("InsertBefore").ToString, CompareMethod.Binary) > 0 Then
                    ' String.Trim also strips the leading line feed left by the split, so the
                    ' exact comparison can match.
                    While strInputLine.Trim <> dsDll.Tables(strTableName).Rows(i).Item("ElementStart").ToString
                        strData = strData & vbCrLf & strInputLine
                        strInputLine = strText(j)
                        ' If the buffer reaches the last piece without finding ElementStart, a
                        ' piece equal to the form's closing tag, such as "</F29B>" or
                        ' "</ns2:F29B>" for strFormNo "29B", sends the buffer to a recursive call
                        ' at the next rule. Otherwise the buffer is written as it is.
                        If j = strText.Length - 1 Then
                            If strInputLine.Trim = "</F" & strFormNo & ">" Then
                                strData = strData & vbCrLf & strInputLine
                                XMLOrderingExtra(strData.Split(ControlChars.Cr), strWriter, i + 1, strTableName)
                                blnretflag = True
                            ElseIf strInputLine.Trim = "</ns2:F" & strFormNo & ">" Then
                                strData = strData & vbCrLf & strInputLine
                                XMLOrderingExtra(strData.Split(ControlChars.Cr), strWriter, i + 1, strTableName)
                                blnretflag = True
                            Else
                                strWriter.WriteLine(strData)
                            End If
                            Exit For
                        End If
                        j = j + 1
                    End While
                    While strInputLine.Trim <> dsDll.Tables(strTableName).Rows(i).Item("ElementEnd").ToString
                        strWriter.WriteLine(strInputLine)
                        strInputLine = strText(j)
                        j = j + 1
                    End While
                    strWriter.WriteLine(strInputLine)

                    ' Everything after ElementEnd is buffered for the recursive call.
                    While j <> strText.Length
                        strInputLine = strText(j)
                        strData = strData & vbCrLf & strInputLine
                        j = j + 1
                    End While
                    ' As in XMLOrdering, another ElementStart in the rest makes the recursion
                    ' repeat the same rule.
                    If InStr(Trim(strData), dsDll.Tables(strTableName).Rows(i).Item("ElementStart").ToString, CompareMethod.Binary) > 0 Then
                        i = i - 1
                    End If
                    XMLOrderingExtra(strData.Split(ControlChars.Cr), strWriter, i + 1, strTableName)
                    blnretflag = True
                End If

            Next
            ' Once a recursive call has taken the remaining lines, this level stops writing.
            If blnretflag = True Then Exit For

            ' Lines before any InsertBefore match pass through unchanged.
            strWriter.WriteLine(strInputLine)

            strInputLine = strText(j)
        Next
    End Sub

End Class
