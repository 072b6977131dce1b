' Builds the final e-filing XML from the dsMain data set, then reorders its text to the layout
' given by rule tables in dsDll. GenerateFinalXML sets namespace prefixes on dsMain, writes it to
' a temporary file, and rewrites namespace strings and the XML declaration. It then passes the
' result through XMLOrdering, InsertNillableElements and ReplaceDuplicateElements, and each stage
' reads the file the previous one wrote. XMLOrdering works on text lines, not parsed XML, so it
' needs each schedule's opening and closing tags on lines of their own. Both methods share form
' state: strFormNo, cmbAY, the progress bar, lblStatus and the path and name fields.
Imports System.Data.OleDb
Imports System.IO
Imports System.Xml


Partial Public Class frmMainForm
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Writes strInputFile to strOutputFile in this order: the header, then each schedule block
    ''' found (from its opening line to its closing line) in the order of the dsDll Schedules table,
    ''' then the input's last two lines. Lines between blocks are not copied. Inside a block, lines
    ''' are moved by the rules in strTableName. Any exception shows a message and ends the
    ''' application.
    ''' </summary>
    Private Sub XMLOrdering(ByVal strInputFile As String, ByVal strOutputFile As String, ByVal strTableName As String, ByVal strScheduleColumn As String)
        Try
            Dim blTempAll As Boolean
            Dim blTempRepeat As Boolean
            Dim inti As Integer
            Dim intRowTemp As Integer
            Dim intRow As Integer
            Dim intPart As Integer
            Dim strPart As String
            Dim rdFinalFile As StreamReader = New StreamReader(strInputFile)
            Dim wrtNewFile As StreamWriter = New StreamWriter(strOutputFile, False)
            ' Holds the whole input, keyed by zero-based line number. A missing key such as -1 or
            ' Count yields Nothing, not an error, and Trim turns that into an empty string.
            Dim hsLines As Collections.Hashtable = New Collections.Hashtable
            ' hsSchedulesPart holds the current block under keys 0..n-1. hsSchedulesPartFinal is
            ' built from it by one rule and then copied back, so each rule works on the previous
            ' rule's result.
            Dim hsSchedulesPart As Collections.Hashtable = New Collections.Hashtable
            Dim hsSchedulesPartFinal As Collections.Hashtable = New Collections.Hashtable
            Dim hsTempPart As Collections.Hashtable = New Collections.Hashtable

            Dim dvRows As DataView

            Dim intStartLine As Integer
            Dim intEndLine As Integer
            Dim i As Integer
            Dim k As Integer
            inti = 0

            dvRows = New DataView(dsDll.Tables(strTableName))

            While Not rdFinalFile.EndOfStream
                hsLines.Add(inti, rdFinalFile.ReadLine())
                inti += 1
            End While
            rdFinalFile.Close()
            inti = 0
            ' The header ends at the first schedule that the file holds, or at its end.
            Do Until dsDll.Tables("Schedules").Select(strScheduleColumn & " = '" & Trim(hsLines(inti)).Trim("<"c, ">"c).Replace("'", "''") & "'").Length > 0 Or inti = hsLines.Count

                ' For 3CA-3CD from assessment year 2014, the header stops right after the line
                ' holding the F3CA opening tag. The 3CB-3CD check below does the same with F3CB.
                ' At inti = 0 the previous line is Nothing, so InStr gives 0 and the check does
                ' not fire.
                If strFormNo = "3CA-3CD" And Val(Mid(cmbAY.Text, 1, 4)) >= 2014 And (InStr(hsLines(inti - 1), "<F3CA>", CompareMethod.Text) > 0 Or InStr(hsLines(inti - 1), "<ns1:F3CA", CompareMethod.Text) > 0) Then
                    Exit Do
                End If
                If strFormNo = "3CB-3CD" And Val(Mid(cmbAY.Text, 1, 4)) >= 2014 And (InStr(hsLines(inti - 1), "<F3CB>", CompareMethod.Text) > 0 Or InStr(hsLines(inti - 1), "<ns2:F3CB", CompareMethod.Text) > 0) Then
                    Exit Do
                End If
                wrtNewFile.WriteLine(hsLines(inti))
                inti += 1

            Loop

            ProgressBar1.Maximum = dsDll.Tables("Schedules").Rows.Count
            ProgressBar1.Value = 0
            ' The body also changes j. After a block closes, the line right after it is checked
            ' for another opening of the same schedule, and that opening is processed as a further
            ' block.
            For j = 0 To dsDll.Tables("Schedules").Rows.Count - 1
                k = 0
                ' intRowTemp is non-zero once a block has been read, and it holds the index of
                ' that block's closing line.
                If intRowTemp > 0 Then
                    ' This flag is set when the last schedule was stepped back by one below.
                    ' Adding one here makes Rows(j - 1) the last schedule again, so a repeat of it
                    ' can be tested.
                    If blTempRepeat Then
                        j = j + 1
                        blTempRepeat = False
                    End If
                    If Trim(hsLines(intRowTemp + 1)) = "<" & dsDll.Tables("Schedules").Rows(j - 1).Item(strScheduleColumn).ToString & ">" Then
                        j = j - 1

                        k = intRowTemp + 1
                    Else
                        ProgressBar1.Value = ProgressBar1.Value + 1
                        ' Past the last schedule, with no repeat of it next, nothing is left.
                        If j = dsDll.Tables("Schedules").Rows.Count Then Exit For
                    End If

                End If

                While Trim(hsLines(k)) <> "<" & dsDll.Tables("Schedules").Rows(j).Item(strScheduleColumn).ToString & ">"

                    ' A line that holds the opening tag together with other text, such as a whole
                    ' element on one line, is written as it stands and gets no rule processing.
                    If InStr(Trim(hsLines(k)), "<" & dsDll.Tables("Schedules").Rows(j).Item(strScheduleColumn).ToString & ">") > 0 Then
                        wrtNewFile.WriteLine(hsLines(k))
                        GoTo SkipAllSchedules
                    End If
                    k = k + 1
                    ' A schedule absent from the input writes nothing, and the progress bar does
                    ' not advance for it here.
                    If k = hsLines.Count Then
                        GoTo SkipAllSchedules
                    End If

                End While

                hsSchedulesPart.Clear()
                intEndLine = 0
                ' Copies lines up to and including the first line that is exactly the closing tag.
                ' intRowTemp keeps that line's index for the repeat check.
                While Trim(hsLines(k)) <> "</" & dsDll.Tables("Schedules").Rows(j).Item(strScheduleColumn).ToString & ">"
                    hsSchedulesPart.Add(intEndLine, hsLines(k))
                    intEndLine = intEndLine + 1
                    k = k + 1
                End While
                hsSchedulesPart.Add(intEndLine, hsLines(k))
                intRowTemp = k

                ' Selects the rules whose ScheduleId equals this schedule's SrNo.
                dvRows.RowFilter = "ScheduleId ='" & dsDll.Tables("Schedules").Rows(j).Item("SrNo").ToString & "'"

                If dvRows.Count <= 0 Then
                    For inti = 0 To hsSchedulesPart.Count - 1
                        wrtNewFile.WriteLine(hsSchedulesPart(inti))
                    Next
                    hsSchedulesPart.Clear()

                    ' For the last schedule, j steps back and blTempRepeat is set, so the next
                    ' pass checks the line after the block for a repeat. This is skipped when the
                    ' closing line is third from the end, since then only the two trailer lines
                    ' remain.
                    If intRowTemp <> hsLines.Count - 3 And j = dsDll.Tables("Schedules").Rows.Count - 1 Then
                        j = j - 1
                        blTempRepeat = True

                    End If

                Else

                    dvRows.Sort = "SrNo ASC"
                    hsSchedulesPartFinal.Clear()
                    intRow = 0
                    ' The body lowers i to apply a rule again. intPart counts how many earlier
                    ' SeachInTo occurrences to pass over, so a MultipleRow rule handles the first,
                    ' second, third occurrence in turn.
                    For i = 0 To dvRows.Count - 1

                        intStartLine = 0
                        intRow = intPart
                        ' Copies lines unchanged up to the SeachInTo line, passing intRow matching
                        ' lines first. Example: intPart = 2 copies the first two matching lines
                        ' and stops on the third.
                        Do
                            While InStr(hsSchedulesPart(intStartLine), dvRows(i).Item("SeachInTo").ToString, CompareMethod.Binary) <= 0
                                hsSchedulesPartFinal.Add(intStartLine, hsSchedulesPart(intStartLine))
                                ' If there is no further occurrence, the block is rebuilt from its
                                ' identical copy, the counters reset and the next rule is taken.
                                If intStartLine = hsSchedulesPart.Count - 1 Then
                                    intPart = 0
                                    intRow = 0
                                    hsSchedulesPart.Clear()
                                    For k = 0 To hsSchedulesPartFinal.Count - 1
                                        hsSchedulesPart.Add(k, hsSchedulesPartFinal(k))
                                    Next
                                    hsSchedulesPartFinal.Clear()
                                    GoTo SkipSchedule
                                End If
                                intStartLine = intStartLine + 1
                            End While

                            If intRow > 0 Then
                                intRow = intRow - 1
                                hsSchedulesPartFinal.Add(intStartLine, hsSchedulesPart(intStartLine))
                                intStartLine = intStartLine + 1
                            Else
                                Exit Do
                            End If
                        Loop

                        If InStr(hsSchedulesPart(intStartLine), dvRows(i).Item("SeachInTo").ToString, CompareMethod.Binary) > 0 Then

                            ' Scans for ShiftElement. When ShiftAfter is a closing tag, blTempAll
                            ' tracks whether the scan is inside that element: for "</X>", Mid
                            ' gives "X>", so a line with "<X>" sets the flag and a line with
                            ' "</X>" clears it.
                            While InStr(hsSchedulesPart(intStartLine), dvRows(i).Item("ShiftElement").ToString, CompareMethod.Binary) <= 0
                                If Mid(dvRows(i).Item("ShiftAfter").ToString, 2, 1) = "/" Then
                                    If InStr(hsSchedulesPart(intStartLine), "<" & Mid(dvRows(i).Item("ShiftAfter").ToString, 3, dvRows(i).Item("ShiftAfter").ToString.Length - 2), CompareMethod.Binary) > 0 Then
                                        blTempAll = True
                                    Else
                                        If InStr(hsSchedulesPart(intStartLine), dvRows(i).Item("ShiftAfter").ToString, CompareMethod.Binary) > 0 Then
                                            blTempAll = False
                                        End If
                                    End If
                                End If
ShiftFromAfterStart:
                                hsSchedulesPartFinal.Add(intStartLine, hsSchedulesPart(intStartLine))
                                ' Reaching the block's last line without a ShiftElement leaves the
                                ' block unchanged for this rule.
                                If intStartLine = hsSchedulesPart.Count - 1 Then
                                    hsSchedulesPartFinal.Clear()
                                    GoTo SkipSchedule
                                End If
                                ' Reaching the closing tag of the SeachInTo section means this
                                ' occurrence has no ShiftElement. A MultipleRow rule moves on to
                                ' its next occurrence; any other rule ends here.
                                If InStr(hsSchedulesPart(intStartLine), "</" & Mid(dvRows(i).Item("SeachInTo").ToString, 2), CompareMethod.Binary) > 0 Then
                                    If UCase(dvRows(i).Item("MultipleRow").ToString) = "Y" Then
                                        i = i - 1
                                        intPart = intPart + 1

                                    Else
                                        intRow = 0
                                        intPart = 0
                                    End If
                                    hsSchedulesPartFinal.Clear()
                                    GoTo SkipSchedule
                                End If
                                intStartLine = intStartLine + 1
                            End While

                            ' A ShiftElement found inside an open ShiftAfter element is not moved.
                            ' It is copied in place, and the scan resumes from the label to look
                            ' for a later one.
                            If blTempAll Then
                                blTempAll = False
                                GoTo ShiftFromAfterStart
                            End If

                            If InStr(hsSchedulesPart(intStartLine), dvRows(i).Item("ShiftElement").ToString, CompareMethod.Binary) > 0 Then

                                ' The ShiftElement line is held in strPart. Each following line is
                                ' stored one key lower, filling its place, until the ShiftAfter
                                ' line. Only this one line moves.
                                strPart = hsSchedulesPart(intStartLine)
                                intStartLine = intStartLine + 1
                                While InStr(hsSchedulesPart(intStartLine), dvRows(i).Item("ShiftAfter").ToString, CompareMethod.Binary) <= 0

                                    hsSchedulesPartFinal.Add(intStartLine - 1, hsSchedulesPart(intStartLine))
                                    If intStartLine = hsSchedulesPart.Count - 1 Then
                                        hsSchedulesPartFinal.Clear()
                                        GoTo SkipSchedule
                                    End If


                                    If InStr(hsSchedulesPart(intStartLine), "</" & Mid(dvRows(i).Item("SeachInTo").ToString, 2), CompareMethod.Binary) > 0 Then
                                        If UCase(dvRows(i).Item("MultipleRow").ToString) = "Y" Then
                                            i = i - 1
                                            intPart = intPart + 1
                                        Else
                                            intRow = 0
                                            intPart = 0
                                        End If
                                        hsSchedulesPartFinal.Clear()
                                        GoTo SkipSchedule
                                    End If
                                    intStartLine = intStartLine + 1
                                End While


                                If InStr(hsSchedulesPart(intStartLine), dvRows(i).Item("ShiftAfter").ToString, CompareMethod.Binary) > 0 Then


                                    ' The ShiftAfter line also goes one key lower, and strPart
                                    ' goes right after it. Example: Search, Shift, C, After, E
                                    ' becomes Search, C, After, Shift, E.
                                    hsSchedulesPartFinal.Add(intStartLine - 1, hsSchedulesPart(intStartLine))
                                    intStartLine = intStartLine + 1
                                    hsSchedulesPartFinal.Add(intStartLine - 1, strPart)
                                    intStartLine = intStartLine + 1
                                End If
                            End If
                        End If

                        ' From here keys and indices line up again, so the rest of the block is
                        ' copied unchanged; the Add below copies the last line.
                        While intStartLine - 1 <> hsSchedulesPart.Count - 1
                            hsSchedulesPartFinal.Add(intStartLine - 1, hsSchedulesPart(intStartLine - 1))
                            If intStartLine - 1 = hsSchedulesPart.Count - 1 Then
                                Exit While
                            End If
                            intStartLine = intStartLine + 1
                        End While

                        hsSchedulesPartFinal.Add(intStartLine - 1, hsSchedulesPart(intStartLine - 1))
                        ' Each rule must keep the block's line count. If it does not, the output
                        ' is closed part-written and End stops the application.
                        If hsSchedulesPartFinal.Count <> hsSchedulesPart.Count Then
                            MessageBox.Show("Error in XML Ordering for Schedule : " & dsDll.Tables("Schedules").Rows(j).Item(strScheduleColumn).ToString, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            wrtNewFile.Flush()
                            wrtNewFile.Close()
                            End
                        End If
                        hsSchedulesPart.Clear()
                        For k = 0 To hsSchedulesPartFinal.Count - 1
                            hsSchedulesPart.Add(k, hsSchedulesPartFinal(k))
                        Next
                        hsSchedulesPartFinal.Clear()

                        ' A MultipleRow rule runs again on the next occurrence, and intPart is
                        ' reset only when the rule stops finding one.
                        If UCase(dvRows(i).Item("MultipleRow").ToString) = "Y" Then

                            i = i - 1
                            intPart = intPart + 1

                        Else
                            intRow = 0
                            intPart = 0


                            ' Repeat applies a single-row rule again from the first occurrence, so
                            ' that a further ShiftElement in the section can be moved.
                            If dvRows(i).Item("Repeat") = True Then
                                i = i - 1

                            End If

                        End If

SkipSchedule:
                    Next

                    For inti = 0 To hsSchedulesPart.Count - 1
                        wrtNewFile.WriteLine(hsSchedulesPart(inti))
                    Next
                    hsSchedulesPart.Clear()
                    ' This is the same last-schedule repeat set-up as for a block that has no
                    ' rules.
                    If intRowTemp <> hsLines.Count - 3 And j = dsDll.Tables("Schedules").Rows.Count - 1 Then
                        j = j - 1
                        blTempRepeat = True
                    End If
                End If


SkipAllSchedules:
            Next

            ' The input's last two lines close the output, whatever lay between the last block and
            ' them.
            wrtNewFile.WriteLine(hsLines(hsLines.Count - 2))
            wrtNewFile.WriteLine(hsLines(hsLines.Count - 1))

            wrtNewFile.Flush()
            wrtNewFile.Close()

            hsLines.Clear()

            ProgressBar1.Value = ProgressBar1.Maximum


        Catch ex As Exception
            MessageBox.Show("XML Ordering:" & ex.Message, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        End Try
    End Sub

    ''' <summary>
    ''' Produces strFileName in the company folder from dsMain through several temporary files, and
    ''' updates lblStatus and the progress bar between stages.
    ''' </summary>
    Private Sub GenerateFinalXML()
        Dim dvNameSpace As DataView
        Dim strPrefix As String
        Dim wrtFinalNewFile As XmlTextWriter
        Dim rdFile As StreamReader
        Dim wrtFile As StreamWriter
        Dim strLine As String
        Dim i As Integer
        Dim k As Integer


        dvNameSpace = New DataView(dsDll.Tables("TableNameSpace"))

        For k = 0 To dsMain.Tables.Count - 1

            dvNameSpace.RowFilter = "ElementName = '" & dsMain.Tables(k).ToString & "'"
            If dvNameSpace.Count > 0 Then
                ' Column 1 of the TableNameSpace row is the prefix, and DBNull there gives an
                ' empty prefix. A table without its own row uses the row named All; with neither,
                ' it gets no prefix.
                strPrefix = IIf(IsDBNull(dvNameSpace(0).Item(1)), "", dvNameSpace(0).Item(1).ToString)

            Else
                dvNameSpace.RowFilter = "ElementName = 'All'"
                If dvNameSpace.Count > 0 Then
                    strPrefix = IIf(IsDBNull(dvNameSpace(0).Item(1)), "", dvNameSpace(0).Item(1).ToString)

                Else
                    strPrefix = ""

                End If

            End If

            dsMain.Tables(k).Prefix = strPrefix
            For i = 0 To dsMain.Tables(k).Columns.Count - 1

                ' Columns get the table's prefix, so the elements written for them are qualified
                ' the same way.
                dsMain.Tables(k).Columns(i).Prefix = strPrefix

            Next
            dvNameSpace.RowFilter = ""

        Next k
        lblStatus.Visible = True
        lblStatus.Text = "Generating XML......."


        wrtFinalNewFile = New XmlTextWriter(strAppPath & "\" & strTempFileName, System.Text.Encoding.UTF8)
        wrtFinalNewFile.Formatting = Formatting.Indented
        ' Passing True writes standalone="yes" in the declaration, which is replaced below for
        ' some forms and years.
        wrtFinalNewFile.WriteStartDocument(True)
        dsMain.WriteXml(wrtFinalNewFile)
        wrtFinalNewFile.Close()

        ' The company name becomes a folder name, so it is passed the characters Windows rejects
        ' in file and folder names, with an empty replacement.
        strCompName = ReplaceSpecialChar(strCompName, "\/:*?""<>|", "")
        ' Because + binds tighter than &, the year part is two digits followed by their value plus
        ' one. Example: strFinYear "2015" gives "1516".
        strFileName = strPAN & "_" & strFileNamePrefix & "_" & Mid(strFinYear, 3, 2) & CInt(Mid(strFinYear, 3, 2)) + 1 & ".xml"

        If strCompName = "" Then
            strCompName = strFileNamePrefix
        End If

        strFilePath = strAppPath & "\" & strCompName

        If Not Directory.Exists(strFilePath) Then
            Directory.CreateDirectory(strFilePath)
        End If

        rdFile = New StreamReader(strAppPath & "\" & strTempFileName)
        wrtFile = New StreamWriter(strFilePath & "\" & "TempXMLFINAL.xml", False)

        strLine = rdFile.ReadToEnd()
        ' Replaces text across the whole document, ignoring case: the first namespace string is
        ' swapped, and the other two are removed.
        strLine = Replace(strLine, strNamespaceToBeReplace, strNamespaceReplace, 1, -1, CompareMethod.Text)
        strLine = Replace(strLine, strNamespaceToBeReplace1, "", 1, -1, CompareMethod.Text)
        strLine = Replace(strLine, strNamespaceToBeReplace2, "", 1, -1, CompareMethod.Text)

        ' The search text has to match the writer's declaration apart from case; otherwise the
        ' declaration is left as it is.
        If (strFormNo = "3CA-3CD" Or strFormNo = "3CB-3CD") And Val(Mid(cmbAY.Text, 1, 4)) >= 2014 Then
            strLine = Replace(strLine, "<?xml version=""1.0"" encoding=""utf-8"" standalone=""yes""?>", "<?xml version=""1.0"" encoding=""UTF-8"" standalone=""no""?>", 1, -1, CompareMethod.Text)

        End If

        If (strFormNo = "3CEB" Or strFormNo = "29B") And Val(Mid(cmbAY.Text, 1, 4)) >= 2015 Then

            strLine = Replace(strLine, "<?xml version=""1.0"" encoding=""utf-8"" standalone=""yes""?>", "<?xml version=""1.0"" encoding=""UTF-8"" standalone=""no""?>", 1, -1, CompareMethod.Text)

        End If

        ' rdFile is closed only after the copy is written, and then the temporary DataSet file can
        ' be deleted.
        wrtFile.WriteLine(strLine)
        wrtFile.Flush()
        wrtFile.Close()
        rdFile.Close()

        File.Delete(strAppPath & "\" & strTempFileName)
        ' CopyDataToDatatable leaves Maximum at the parent count, which may be below 25.
        ProgressBar1.Maximum = 100
        ProgressBar1.Value = 25
        lblStatus.Text = "Generating Final XML"
        Application.DoEvents()

        ' Applies the XMLOrdering1 rules with schedule names from ScheduleFinal, then deletes the
        ' unordered copy.
        XMLOrdering(strFilePath & "\" & "TempXMLFINAL.xml", strFilePath & "\" & "TempXMLFINALOrdering.xml", "XMLOrdering1", "ScheduleFinal")
        File.Delete(strFilePath & "\" & "TempXMLFINAL.xml")
        ProgressBar1.Maximum = 100

        ProgressBar1.Value = 50

        ' This stage writes TestMainOrdering.xml into strAppPath, not into the company folder.
        InsertNillableElements(strFilePath & "\" & "TempXMLFINALOrdering.xml", strAppPath & "\" & "TestMainOrdering.xml", "NillableElements2")

        ' For 3CEB, every "UniqueId1" is renamed "UniqueId", ignoring case. The work goes through
        ' a temporary file that is copied back over TestMainOrdering.xml.
        If strFormNo = "3CEB" Then
            rdFile = New StreamReader(strAppPath & "\" & "TestMainOrdering.xml")
            wrtFile = New StreamWriter(strFilePath & "\" & "TempXMLForUniqueId.xml", False)
            strLine = ""
            strLine = rdFile.ReadToEnd
            strLine = Replace(strLine, "UniqueId1", "UniqueId", 1, -1, CompareMethod.Text)

            wrtFile.WriteLine(strLine)
            wrtFile.Flush()
            wrtFile.Close()
            rdFile.Close()
            File.Copy(strFilePath & "\" & "TempXMLForUniqueId.xml", strAppPath & "\" & "TestMainOrdering.xml", True)
            File.Delete(strFilePath & "\" & "TempXMLForUniqueId.xml")

        End If
        ' The last stage writes the named final file into the company folder.
        ReplaceDuplicateElements(strAppPath & "\" & "TestMainOrdering.xml", strFilePath & "\" & strFileName, "DuplicateElement")

    End Sub

End Class
