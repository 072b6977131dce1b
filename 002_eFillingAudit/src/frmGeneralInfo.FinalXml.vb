' Builds the form's DataSet into the filed XML document through a chain of temporary files.
' GenerateFinalXML applies namespace prefixes, writes the DataSet as indented UTF-8 XML and
' rewrites namespace strings. It then passes the file to XMLOrdering, which reorders schedule
' blocks and moves single lines inside them using rule rows from dsDll. Next come
' InsertNillableElements, a UniqueId1 rename for form 3CEB, and ReplaceDuplicateElements, which
' renames placeholder tags. Each step reads one file and writes the next, and most intermediate
' files are deleted once the next exists, so the steps must run in this order. getColumnName and
' CheckPrimaryKeyofParent are standalone helpers for Excel column letters and the parent mapping
' table.
Imports System.Xml
Imports System.IO
Imports System.Math

Partial Public Class frmGeneralInfo
    Inherits System.Windows.Forms.Form

#Region "XML Ordering->Replace Duplicate Elements"
    ''' <summary>
    ''' Reads the whole input into memory and, for each row of the named dsDll table in row order,
    ''' swaps the opening and closing tags named in DummyElement for those named in ActualElement,
    ''' ignoring case. Only plain tags match, with no attributes and not self-closing, because the
    ''' search strings are exactly "&lt;name&gt;" and "&lt;/name&gt;". Each row works on the text
    ''' left by earlier rows, so a name produced by one row can be renamed again by a later row.
    ''' </summary>
    Private Sub ReplaceDuplicateElements(ByVal strInputFile As String, ByVal strOutputFile As String, ByVal strTableName As String)
        Dim strFilecontent As String
        Dim objReader As StreamReader = New StreamReader(strInputFile)
        ' The two paths must differ: the writer creates or empties its file before the reader has
        ' read anything.
        Dim objWriter As New StreamWriter(strOutputFile, False)

        strFilecontent = objReader.ReadToEnd
        For i = 0 To dsDll.Tables(strTableName).Rows.Count - 1
            strFilecontent = Replace(strFilecontent, "<" & dsDll.Tables(strTableName).Rows(i).Item("DummyElement").ToString & ">", "<" & dsDll.Tables(strTableName).Rows(i).Item("ActualElement").ToString & ">", , , CompareMethod.Text)
            strFilecontent = Replace(strFilecontent, "</" & dsDll.Tables(strTableName).Rows(i).Item("DummyElement").ToString & ">", "</" & dsDll.Tables(strTableName).Rows(i).Item("ActualElement").ToString & ">", , , CompareMethod.Text)
        Next
        objWriter.WriteLine(strFilecontent)
        objWriter.Flush()
        objWriter.Close()
        objReader.Close()
        ' Both streams are closed first, because the input cannot be deleted while the reader
        ' still holds it open; the caller must therefore pass a file it no longer needs.
        File.Delete(strInputFile)
    End Sub
#End Region
#Region "Get Excel Column Name"
    ''' <summary>
    ''' Converts a 1-based column number into one or two Excel letters, covering 1 to 702 (A to ZZ),
    ''' while 0 gives an empty string. The number splits into a leading part (index \ 26) and a
    ''' trailing part (index Mod 26), and Chr(n + 64) maps each part to A–Z; for example, 28 gives 1
    ''' and 2, which is "AB".
    ''' </summary>
    Private Function getColumnName(ByVal intcolumnindex As Integer) As String
        Dim intsec As Integer = Truncate(intcolumnindex / 26)
        Dim intfirst As Integer = intcolumnindex Mod 26
        Dim strfirstcharactor As String
        Dim strsecondcharactor As String
        Dim strColName As String
        ' A trailing part of 0 means the name ends in Z, so it becomes 26 and borrows one from the
        ' leading part: 52 gives 2 and 0, adjusted to 1 and 26, "AZ"; 26 gives 1 and 0, adjusted
        ' to 0 and 26, just "Z".
        If intfirst = 0 AndAlso intsec > 0 Then
            intfirst = 26
            intsec = intsec - 1
        End If
        If intsec > 0 Then
            strfirstcharactor = Chr(intsec + 64)
        Else
            strfirstcharactor = ""
        End If
        If intfirst > 0 Then
            strsecondcharactor = Chr(intfirst + 64)
        Else
            strsecondcharactor = ""
        End If
        strColName = strfirstcharactor & strsecondcharactor
        Return strColName
    End Function
#End Region
#Region "Check Records for Primary Key of Parent for Right Child Mapping"

    ''' <summary>
    ''' Makes sure the parent table mapped to strElementName in dsDllCopy's ParentMapping holds at
    ''' least one row. Only the first mapping row is used. Nothing happens when there is no mapping
    ''' or when the parent table already has rows. The new row gets "0" in the parent's Name_Id
    ''' column and in the strRootElementId column, each only if that column exists.
    ''' </summary>
    Private Sub CheckPrimaryKeyofParent(ByVal strElementName As String)
        Dim dvChild As New DataView(dsDllCopy.Tables("ParentMapping"))
        dvChild.RowFilter = "ChildName = '" & strElementName & "'"
        If dvChild.Count > 0 Then
            If dsMain.Tables(dvChild(0).Item("ParentName").ToString).Rows.Count = 0 Then
                Dim drparent As DataRow
                drparent = dsMain.Tables(dvChild(0).Item("ParentName").ToString).NewRow
                If drparent.Table.Columns.Contains(dvChild(0).Item("ParentName").ToString & "_Id") Then
                    drparent.Item(dvChild(0).Item("ParentName").ToString & "_Id") = "0"
                End If
                If drparent.Table.Columns.Contains(strRootElementId) Then
                    drparent.Item(strRootElementId) = "0"
                End If

                dsMain.Tables(dvChild(0).Item("ParentName").ToString).Rows.Add(drparent)
            End If
        End If
    End Sub
#End Region
#Region "XML Ordering Function"
        'Comments : XML Ordering 
        'Purpose : Order Schedule in the XML 
    Private Sub XMLOrdering(ByVal strInputFile As String, ByVal strOutputFile As String, ByVal strTableName As String, ByVal strScheduleColumn As String)
        ' Rewrites the file line by line: it keeps the header, then writes each schedule block in
        ' the row order of dsDll's Schedules table rather than in file order, then writes the last
        ' two input lines. A block runs from a line that is exactly "<name>" after trimming to the
        ' first "</name>" after it; lines after the header that are outside every block are not
        ' written. Inside a block, the strTableName rules for that schedule each move one line, so
        ' the block keeps its lines in a new order.
        Dim objReader As StreamReader
        Dim objWriter As StreamWriter
        ' Each table maps a 0-based line index to a line: InputFileHashTable holds the whole file,
        ' tableHashTable the current block, and TempHashTable the block being rebuilt by one rule.
        Dim InputFileHashTable As Hashtable
        Dim OutputFileHashTable As Hashtable
        Dim tableHashTable As Hashtable
        Dim TempHashTable As Hashtable

        Dim i As Integer
        Dim intCount As Integer
        Dim dvOrderingTable As DataView
        ' blnContInside is true while a ShiftAfter element of the form </X> has been opened and
        ' not yet closed during the ShiftElement scan; blnContOutside marks that the last schedule
        ' row must be checked once more for a repeated block.
        Dim blnContInside As Boolean
        Dim blnContOutside As Boolean
        ' Index of the closing tag of the block written last; it stays 0 until the first block is
        ' written.
        Dim intOutput As Integer
        ' intNo counts the SeachInTo matches already handled by a repeating MultipleRow rule;
        ' intNoOfrows counts down the matches still to skip in the current pass.
        Dim intNoOfrows As Integer
        Dim intSrc As Integer

        Dim intJ As Integer
        Dim intCnt As Integer
        Dim intNo As Integer

        Try

            objReader = New StreamReader(strInputFile)
            objWriter = New StreamWriter(strOutputFile, False)
            InputFileHashTable = New Hashtable
            OutputFileHashTable = New Hashtable
            tableHashTable = New Hashtable
            TempHashTable = New Hashtable

            i = 0
            dvOrderingTable = New DataView(dsDll.Tables(strTableName))

            Do While Not objReader.EndOfStream
                InputFileHashTable.Add(i, objReader.ReadLine)
                i = i + 1
            Loop
            objReader.Close()
            i = 0
            ' Tags are compared after Trim, so each schedule tag must sit alone on its line with
            ' no attributes. The indented XmlTextWriter output in GenerateFinalXML gives this
            ' layout. The header ends at the first schedule tag that the file holds, or at its end.
            Do Until dsDll.Tables("Schedules").Select(strScheduleColumn & " = '" & Trim(InputFileHashTable(i)).Trim("<"c, ">"c).Replace("'", "''") & "'").Length > 0 Or i = InputFileHashTable.Count
                objWriter.WriteLine(InputFileHashTable(i))
                i = i + 1
            Loop

            ProgressBar1.Maximum = dsDll.Tables("Schedules").Rows.Count
            ProgressBar1.Value = 0
            ' j is changed inside the body: stepping it back makes the next pass handle the same
            ' schedule row again, which is how consecutive blocks of one schedule are each
            ' written.
            For j = 0 To dsDll.Tables("Schedules").Rows.Count - 1
                i = 0
                ' After a block is written, the line just after its closing tag is checked: if it
                ' opens the same schedule (row j - 1) again, j steps back and the search starts
                ' there; otherwise that row is finished and the bar advances.
                If intOutput > 0 Then
                    ' Set only after the last row: moving j to Rows.Count makes row j - 1 the last
                    ' schedule, and if no repeat follows, the Exit For below ends the loop.
                    If blnContOutside = True Then
                        j = j + 1
                        blnContOutside = False
                    End If
                    If Trim(InputFileHashTable(intOutput + 1)) = "<" & dsDll.Tables("Schedules").Rows(j - 1).Item(strScheduleColumn).ToString & ">" Then
                        j = j - 1
                        i = intOutput + 1
                    Else
                        ProgressBar1.Value = ProgressBar1.Value + 1
                        If j = dsDll.Tables("Schedules").Rows.Count Then Exit For
                    End If

                End If
                ' Outside a repeat the search restarts at index 0, so a schedule's first block is
                ' found wherever it sits; a schedule with no block in the file is skipped and
                ' produces no output.
                Do Until Trim(InputFileHashTable(i)) = "<" & dsDll.Tables("Schedules").Rows(j).Item(strScheduleColumn).ToString & ">"
                    i = i + 1
                    If i = InputFileHashTable.Count Then
                        GoTo EndLoop
                    End If
                Loop
                tableHashTable.Clear()
                intCount = 0
                Do Until Trim(InputFileHashTable(i)) = "</" & dsDll.Tables("Schedules").Rows(j).Item(strScheduleColumn).ToString & ">"
                    tableHashTable.Add(intCount, InputFileHashTable(i))
                    intCount = intCount + 1
                    i = i + 1
                Loop
                tableHashTable.Add(intCount, InputFileHashTable(i))
                intOutput = i

                ' The rules for this schedule are the rows whose ScheduleId equals the schedule's
                ' SrNo, compared as text.
                dvOrderingTable.RowFilter = "ScheduleId ='" & dsDll.Tables("Schedules").Rows(j).Item("SrNo").ToString & "'"
                If dvOrderingTable.Count <= 0 Then

                    For intSrc = 0 To tableHashTable.Count - 1
                        objWriter.WriteLine(tableHashTable(intSrc))
                    Next
                    tableHashTable.Clear()
                    ' Only for the last schedule row: unless its closing tag is the third-to-last
                    ' input line, leaving just the two trailer lines after it, j steps back and
                    ' blnContOutside is set so the next pass checks for a repeated last block.
                    If intOutput <> InputFileHashTable.Count - 3 And j = dsDll.Tables("Schedules").Rows.Count - 1 Then
                        j = j - 1
                        blnContOutside = True
                    End If
                Else

                    ' Rules run in ascending SrNo; a rule is rerun by stepping intJ back so that
                    ' the For's increment lands on it again.
                    dvOrderingTable.Sort = "SrNo ASC"
                    TempHashTable.Clear()
                    intNoOfrows = 0

                    ' Each rule finds a SeachInTo line, then the next ShiftElement line, and moves
                    ' that one line to just after the next ShiftAfter line, shifting the lines in
                    ' between up by one. For example, indexes 3 <E>, 4 <A>, 5 </A> with
                    ' ShiftElement <E> and ShiftAfter </A> become 3 <A>, 4 </A>, 5 <E>. All
                    ' matching is by case-sensitive substring.
                    For intJ = 0 To dvOrderingTable.Count - 1
                        intCnt = 0
                        intNoOfrows = intNo
                        ' Finds the SeachInTo match at position intNo (0-based) by copying and
                        ' skipping intNoOfrows earlier matches. If the block ends first, the block
                        ' is rebuilt unchanged, the counters reset and the next rule starts.
                        Do
                            Do While InStr(tableHashTable(intCnt), dvOrderingTable(intJ).Item("SeachInTo").ToString, CompareMethod.Binary) <= 0
                                TempHashTable.Add(intCnt, tableHashTable(intCnt))
                                If intCnt = tableHashTable.Count - 1 Then
                                    intNo = 0
                                    intNoOfrows = 0
                                    tableHashTable.Clear()
                                    For i = 0 To TempHashTable.Count - 1
                                        tableHashTable.Add(i, TempHashTable(i))
                                    Next
                                    TempHashTable.Clear()
                                    GoTo EndOfSchedule
                                End If
                                intCnt = intCnt + 1
                            Loop
                            If intNoOfrows > 0 Then
                                intNoOfrows = intNoOfrows - 1
                                TempHashTable.Add(intCnt, tableHashTable(intCnt))
                                intCnt = intCnt + 1
                            Else
                                Exit Do
                            End If
                        Loop

                        If InStr(tableHashTable(intCnt), dvOrderingTable(intJ).Item("SeachInTo").ToString, CompareMethod.Binary) > 0 Then
                            ' Lines up to the ShiftElement are copied unchanged. If the block ends
                            ' first, or the SeachInTo element closes first, the rule is dropped
                            ' and the block stays as it was; in the second case a MultipleRow rule
                            ' moves on to its next SeachInTo match.
                            Do While InStr(tableHashTable(intCnt), dvOrderingTable(intJ).Item("ShiftElement").ToString, CompareMethod.Binary) <= 0
                                'Added Condition Condition-Trim
                                If Mid(dvOrderingTable(intJ).Item("ShiftAfter").ToString, 2, 1) = "/" Then
                                    If InStr(tableHashTable(intCnt), "<" & Mid(dvOrderingTable(intJ).Item("ShiftAfter").ToString, 3, dvOrderingTable(intJ).Item("ShiftAfter").ToString.Length - 2), CompareMethod.Binary) > 0 Then
                                        blnContInside = True
                                    ElseIf InStr(tableHashTable(intCnt), dvOrderingTable(intJ).Item("ShiftAfter").ToString, CompareMethod.Binary) > 0 Then
                                        blnContInside = False
                                    End If

                                End If
BackContLoop:
                                TempHashTable.Add(intCnt, tableHashTable(intCnt))
                                If intCnt = tableHashTable.Count - 1 Then
                                    TempHashTable.Clear()
                                    GoTo EndOfSchedule
                                ElseIf InStr(tableHashTable(intCnt), "</" & Mid(dvOrderingTable(intJ).Item("SeachInTo").ToString, 2), CompareMethod.Binary) > 0 Then
                                    If UCase(dvOrderingTable(intJ).Item("MultipleRow").ToString) = "Y" Then
                                        intJ = intJ - 1
                                        intNo = intNo + 1
                                    Else
                                        intNoOfrows = 0
                                        intNo = 0
                                    End If
                                    TempHashTable.Clear()
                                    GoTo EndOfSchedule
                                Else
                                    intCnt = intCnt + 1
                                End If
                            Loop
                            ' A ShiftElement found while the ShiftAfter element is open is not
                            ' moved; jumping back into the loop body copies it in place and the
                            ' search continues for a later one.
                            If blnContInside = True Then
                                blnContInside = False
                                GoTo BackContLoop
                            ElseIf InStr(tableHashTable(intCnt), dvOrderingTable(intJ).Item("ShiftElement").ToString, CompareMethod.Binary) > 0 Then
                                ' The ShiftElement line is held in strContent, and each following
                                ' line is stored one index lower until a line containing
                                ' ShiftAfter, which also moves up one; strContent goes straight
                                ' after it. The same end-of-block and end-of-SeachInTo checks as
                                ' above drop the rule.
                                Dim strContent As String
                                strContent = tableHashTable(intCnt)
                                intCnt = intCnt + 1
                                While InStr(tableHashTable(intCnt), dvOrderingTable(intJ).Item("ShiftAfter").ToString, CompareMethod.Binary) <= 0
                                    TempHashTable.Add(intCnt - 1, tableHashTable(intCnt))
                                    If intCnt = tableHashTable.Count - 1 Then
                                        TempHashTable.Clear()
                                        GoTo EndOfSchedule
                                    ElseIf InStr(tableHashTable(intCnt), "</" & Mid(dvOrderingTable(intJ).Item("SeachInTo").ToString, 2), CompareMethod.Binary) > 0 Then
                                        If UCase(dvOrderingTable(intJ).Item("MultipleRow").ToString) = "Y" Then
                                            intJ = intJ - 1
                                            intNo = intNo + 1
                                        Else
                                            intNoOfrows = 0
                                            intNo = 0
                                        End If
                                        TempHashTable.Clear()
                                        GoTo EndOfSchedule
                                    End If

                                    intCnt = intCnt + 1

                                End While
                                If InStr(tableHashTable(intCnt), dvOrderingTable(intJ).Item("ShiftAfter").ToString, CompareMethod.Binary) > 0 Then
                                    TempHashTable.Add(intCnt - 1, tableHashTable(intCnt))
                                    intCnt = intCnt + 1
                                    TempHashTable.Add(intCnt - 1, strContent)
                                    intCnt = intCnt + 1
                                End If

                            End If
                        End If
                        ' The rest of the block is copied at unchanged indexes; intCnt is one past
                        ' the next line to copy, hence intCnt - 1, and the last line is added
                        ' after the loop.
                        While intCnt - 1 <> tableHashTable.Count - 1
                            'Added -1 Condition - Trim
                            TempHashTable.Add(intCnt - 1, tableHashTable(intCnt - 1))
                            If intCnt - 1 = tableHashTable.Count - 1 Then
                                Exit While
                            End If
                            intCnt = intCnt + 1
                        End While
                        'Added Condition Condition-Trim 
                        TempHashTable.Add(intCnt - 1, tableHashTable(intCnt - 1))
                        ' Every completed move keeps the line count, so a mismatch means the
                        ' rebuilt block is incomplete; the writer is closed and End stops the
                        ' whole application, leaving the output with only the blocks written so
                        ' far.
                        If TempHashTable.Count <> tableHashTable.Count Then
                            MessageBox.Show("Error in XML Ordering for Schedule : " & dsDll.Tables("Schedules").Rows(j).Item(strScheduleColumn).ToString, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            objWriter.Flush()
                            objWriter.Close()
                            End
                        End If
                        ' The rebuilt block replaces the current one, so each rule works on the
                        ' result of the rules before it.
                        tableHashTable.Clear()
                        For i = 0 To TempHashTable.Count - 1
                            tableHashTable.Add(i, TempHashTable(i))
                        Next
                        TempHashTable.Clear()
                        ' MultipleRow rules rerun for the next SeachInTo match (intNo + 1) until
                        ' none is left. Other rules reset the counters and, when Repeat is True,
                        ' rerun from the first match, so a Repeat rule keeps moving lines until
                        ' one of its passes is dropped.
                        If UCase(dvOrderingTable(intJ).Item("MultipleRow").ToString) = "Y" Then
                            intJ = intJ - 1
                            intNo = intNo + 1
                        Else
                            intNoOfrows = 0
                            intNo = 0
                            If dvOrderingTable(intJ).Item("Repeat") = True Then
                                intJ = intJ - 1
                            End If
                        End If
EndOfSchedule:
                    Next

                    For intSrc = 0 To tableHashTable.Count - 1
                        objWriter.WriteLine(tableHashTable(intSrc))
                    Next
                    tableHashTable.Clear()
                    If intOutput <> InputFileHashTable.Count - 3 And j = dsDll.Tables("Schedules").Rows.Count - 1 Then
                        j = j - 1
                        blnContOutside = True
                    End If
                End If
EndLoop:
            Next
            ' The last two input lines are the trailer, written after all blocks.
            objWriter.WriteLine(InputFileHashTable(InputFileHashTable.Count - 2))
            objWriter.WriteLine(InputFileHashTable(InputFileHashTable.Count - 1))
            objWriter.Flush()
            objWriter.Close()
            InputFileHashTable.Clear()
            ProgressBar1.Value = ProgressBar1.Maximum
        Catch ex As Exception
            MessageBox.Show("XML Ordering:" & ex.Message, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        End Try
    End Sub
#End Region
#Region "Generate Final XML"
    ''' <summary>
    ''' Writes the final file in a folder named after the company under strAppPath. The progress bar
    ''' is set to 25 and then 50 between steps, and lblStatus reports the stage.
    ''' </summary>
    Private Sub GenerateFinalXML()
        Dim dvtableNameSpace As DataView
        Dim strPrefixUsed As String
        Dim i As Integer
        Dim j As Integer
        Dim xtwFinal As XmlTextWriter
        Dim objReaderFinal As StreamReader
        Dim objWriterFinal As StreamWriter
        Dim strRead As String
        Dim strLine As String

        dvtableNameSpace = New DataView(dsDll.Tables("TableNameSpace"))

        ' A TableNameSpace row whose ElementName equals the table name sets the prefix, else the
        ' row named 'All', else no prefix; DBNull in the second column also means no prefix. The
        ' same prefix goes on the table and on every one of its columns.
        For i = 0 To dsMain.Tables.Count - 1
            dvtableNameSpace.RowFilter = "ElementName = '" & dsMain.Tables(i).ToString & "'"
            If dvtableNameSpace.Count > 0 Then
                strPrefixUsed = IIf(IsDBNull(dvtableNameSpace(0).Item(1)) = True, "", dvtableNameSpace(0).Item(1).ToString)
            Else
                dvtableNameSpace.RowFilter = "ElementName = 'All'"
                If dvtableNameSpace.Count > 0 Then
                    strPrefixUsed = IIf(IsDBNull(dvtableNameSpace(0).Item(1)) = True, "", dvtableNameSpace(0).Item(1).ToString)
                Else
                    strPrefixUsed = ""
                End If

            End If
            dsMain.Tables(i).Prefix = strPrefixUsed
            For j = 0 To dsMain.Tables(i).Columns.Count - 1
                dsMain.Tables(i).Columns(j).Prefix = strPrefixUsed
            Next
            dvtableNameSpace.RowFilter = ""
        Next

        lblStatus.Visible = True
        lblStatus.Text = "Generating XML......."

        ' Indented formatting puts each element on its own line, which the line-based matching in
        ' XMLOrdering depends on; WriteStartDocument(True) adds standalone="yes" to the
        ' declaration.
        xtwFinal = New XmlTextWriter(strAppPath & "\" & strTempFileName, System.Text.Encoding.UTF8)
        xtwFinal.Formatting = Formatting.Indented
        xtwFinal.WriteStartDocument(True)
        dsMain.WriteXml(xtwFinal)
        xtwFinal.Close()

        ' The characters Windows forbids in file names are passed with an empty replacement,
        ' because the company name becomes a folder name; an empty result falls back to
        ' strFileNamePrefix.
        strCompName = ReplaceSpecialChar(strCompName, "\/:*?""<>|", "")
        ' The year part is characters 3–4 of strFinYear followed by their value plus one: "45"
        ' gives "4546", "09" gives "0910". + binds tighter than &, so the addition happens before
        ' the joining.
        strFileName = strPAN & "_" & strFileNamePrefix & "_" & Mid(strFinYear, 3, 2) & CInt(Mid(strFinYear, 3, 2)) + 1 & ".xml"
        If strCompName = "" Then
            strCompName = strFileNamePrefix
        End If
        strFilePath = strAppPath & "\" & strCompName
        If Not Directory.Exists(strFilePath) Then
            Directory.CreateDirectory(strFilePath)
        End If

        objReaderFinal = New StreamReader(strAppPath & "\" & strTempFileName)
        objWriterFinal = New StreamWriter(strFilePath & "\TempXMLFINAL.xml", False)
        strRead = objReaderFinal.ReadToEnd
        ' Three namespace strings are replaced across the whole text, ignoring case: the first
        ' with strNamespaceReplace, the other two with nothing.
        strRead = Replace(strRead, strNamespaceToBeReplace, strNamespaceReplace, , , CompareMethod.Text)
        strRead = Replace(strRead, strNamespaceToBeReplace1, "", , , CompareMethod.Text)
        strRead = Replace(strRead, strNamespaceToBeReplace2, "", , , CompareMethod.Text)
        objWriterFinal.WriteLine(strRead)
        objWriterFinal.Flush()
        objWriterFinal.Close()
        objReaderFinal.Close()
        File.Delete(strAppPath & "\" & strTempFileName)
        ' CopyDataToDatatable leaves Maximum at the parent count, which may be below 25.
        ProgressBar1.Maximum = 100
        ProgressBar1.Value = 25

        Dim objReadSch As StreamReader
        Dim objWriteSch As StreamWriter

        lblStatus.Text = "Generating Final XML"
        Application.DoEvents()

        ' Blocks are named by the ScheduleFinal column of Schedules, and the rules come from the
        ' XMLOrdering1 table.
        XMLOrdering(strFilePath & "\TempXMLFINAL.xml", strFilePath & "\TempXMLFINALOrdering.xml", "XMLOrdering1", "ScheduleFinal")
        File.Delete(strFilePath & "\TempXMLFINAL.xml")

        ProgressBar1.Maximum = 100
        ProgressBar1.Value = 50
        InsertNillableElements(strFilePath & "\TempXMLFINALOrdering.xml", strFilePath & "\" & strFileName, "NillableElements2")
        ' For form 3CEB, every occurrence of UniqueId1 becomes UniqueId, ignoring case; the
        ' rewrite goes through a temporary copy because the same file name is both read and
        ' written.
        If strFormNo = "3CEB" Then
            objReadSch = New StreamReader(strFilePath & "\" & strFileName)
            objWriteSch = New StreamWriter(strFilePath & "\TempXMLForUniqueId.xml", False)
            strLine = ""
            strLine = objReadSch.ReadToEnd
            strLine = Replace(strLine, "UniqueId1", "UniqueId", , , CompareMethod.Text)
            objWriteSch.WriteLine(strLine)
            objWriteSch.Flush()
            objWriteSch.Close()

            objReadSch.Close()

            File.Copy(strFilePath & "\TempXMLForUniqueId.xml", strFilePath & "\" & strFileName, True)
            File.Delete(strFilePath & "\TempXMLForUniqueId.xml")
        End If
        ' The DataSet's names of duplicated elements become their filed names, as on frmMainForm.
        File.Copy(strFilePath & "\" & strFileName, strFilePath & "\TempXMLDuplicate.xml", True)
        ' ReplaceDuplicateElements deletes its input, so the copy made above is passed as input
        ' and the final file name is written anew.
        ReplaceDuplicateElements(strFilePath & "\TempXMLDuplicate.xml", strFilePath & "\" & strFileName, "DuplicateElement")
    End Sub
#End Region

End Class
