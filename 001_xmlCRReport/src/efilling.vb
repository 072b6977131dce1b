' Turns a chosen tax-audit XML file into a Crystal report preview. The print handler reads the
' file into a DataSet. It picks the form type from the first table's name and, for some forms, a
' year variant from Form_Details. Some variants are first rewritten into a temp file by one of the
' two text helpers and read again. The rows are copied into an empty clone of the matching .sys
' template, a sector table from CodeDesc.dll is added, and the result feeds the report class
' chosen by the same flags. Browse must run before Print, because only Browse sets strfileName.
Imports System.IO
Imports System.Data
Imports System.Data.OleDb
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports xmlCRReport.frmReport

Public Class efilling

    ''' <summary>
    ''' Set only by btnBrowse_Click; btnPrint_Click opens this path and uses txtBrowseXML only to
    ''' check that a file was picked.
    ''' </summary>
    Dim strfileName As String
    ''' <summary>
    ''' The .sys template whose schema, not rows, shapes the DataSet handed to the report.
    ''' </summary>
    Dim strSysXML As String

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Try
            Dim objreport As New ReportDocument
            Dim frmrpt As New frmReport

            Dim dsFinalxml As New DataSet
            If txtBrowseXML.Text <> "" Then

                ' Hiding the button while the wait label shows stops a second click; each way out
                ' of the inner Try puts both back.
                btnPrint.Visible = False
                lblWait.Visible = True
                Dim dsSys As New DataSet
                Dim dt As New DataTable
                Dim dtSys As New DataTable

                ' At most one flag is set, because the branches below exclude each other; after
                ' the Try they choose the report class.
                Dim blnForm3Ca As Boolean = False
                Dim blnForm3Cb As Boolean = False
                Dim bln29B As Boolean = False
                Dim bln3CEB As Boolean = False
                Dim blnForm3Ca1415 As Boolean = False
                Dim blnForm3Cb1415 As Boolean = False
                Dim ds As DataSet = New DataSet()
                Dim fs As FileStream
                Try

                    Dim fscon As FileStream
                    Dim fsCb1415 As FileStream
                    Dim fs3Ceb As FileStream
                    fs = New FileStream(strfileName, FileMode.Open)
                    dsFinalxml.ReadXml(fs)
                    fs.Close()

                    ' The first table's name gives the form type: F3CA, F3CB, F29B or F3CEB. Any
                    ' other name is rejected before a template is read.
                    If dsFinalxml.Tables(0).TableName = "F3CA" Then

                        ' Needs a Form_Details table with at least one row, or the inner Catch
                        ' reports the error. For example, a year of "2013" takes this branch and
                        ' "2015" takes the next one.
                        If dsFinalxml.Tables("Form_Details").Rows(0).Item("AssessmentYear") <= "2013" Then
                            strSysXML = Application.StartupPath + "\xmlData3CA.sys"
                            blnForm3Ca = True
                        ElseIf dsFinalxml.Tables("Form_Details").Rows(0).Item("AssessmentYear") >= "2014" Then
                            Dim tempFilePath15 As String = Application.StartupPath + "\tempform3CEB.xml"
                            strSysXML = Application.StartupPath + "\xmlData3CA1415.sys"

                            ' The rewritten copy, with ns1: prefixes turned into ns3:, replaces
                            ' the first read. The temp path is shared with the F3CEB branch and is
                            ' overwritten on each run.
                            ManupulateXMLForRemovingNameSpace(strfileName, tempFilePath15)
                            fscon = New FileStream(tempFilePath15, FileMode.Open)

                            dsFinalxml.Clear()
                            Dim xmlDS As DataSet = New DataSet()
                            xmlDS.ReadXml(fscon)
                            fscon.Close()
                            dsFinalxml = xmlDS.Copy()

                            blnForm3Ca1415 = True
                        End If

                    ElseIf dsFinalxml.Tables(0).TableName = "F3CB" Then
                        If dsFinalxml.Tables("Form_Details").Rows(0).Item("AssessmentYear") <= "2013" Then
                            strSysXML = Application.StartupPath + "\XmlData3CB.sys"
                            blnForm3Cb = True
                        Else
                            Dim tempFilePath15 As String = Application.StartupPath + "\tempform3CB.xml"
                            strSysXML = Application.StartupPath + "\xmlData3CB1415.sys"
                            ' Same rewrite and re-read as the F3CA 2014 branch, into a temp file
                            ' of its own.
                            ManupulateXMLForRemovingNameSpace(strfileName, tempFilePath15)
                            fsCb1415 = New FileStream(tempFilePath15, FileMode.Open)

                            dsFinalxml.Clear()
                            Dim xmlDS15 As DataSet = New DataSet()
                            xmlDS15.ReadXml(fsCb1415)
                            fsCb1415.Close()
                            dsFinalxml = xmlDS15.Copy()
                            blnForm3Cb1415 = True
                        End If
                    ElseIf dsFinalxml.Tables(0).TableName = "F29B" Then

                        strSysXML = Application.StartupPath + "\XmlData29B.sys"
                        bln29B = True
                    ElseIf dsFinalxml.Tables(0).TableName = "F3CEB" Then

                        Dim strFinalInput As String = Application.StartupPath + "\tempform3CEB.xml"
                        ' F3CEB files get SectionCode and UniqueId renamed inside their sections,
                        ' then are read again from the temp file.
                        ManupulateXMlForSectionCode(strfileName, strFinalInput)
                        fs3Ceb = New FileStream(strFinalInput, FileMode.Open)

                        dsFinalxml.Clear()
                        dsFinalxml.Dispose()
                        Dim xmlDs3Ceb As DataSet = New DataSet()
                        xmlDs3Ceb.ReadXml(fs3Ceb)
                        fs3Ceb.Close()
                        dsFinalxml = xmlDs3Ceb.Copy()
                        strSysXML = Application.StartupPath + "\XmlData3CEB.sys"
                        bln3CEB = True
                    Else
                        MessageBox.Show("Invalid file", "eFiling", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        lblWait.Visible = False
                        btnPrint.Visible = True
                        Exit Sub
                    End If

                    ' The template is read only after the form branch, so an invalid file never
                    ' opens a .sys file.
                    fs = New FileStream(strSysXML, FileMode.Open)
                    dsSys.ReadXml(fs)
                    fs.Close()
                    ' Clone copies tables and columns with no rows, so the rows in ds come only
                    ' from the input file.
                    ds = dsSys.Clone()
                    ' For the 2014-onward variants, rows that break the template's keys or
                    ' constraints are still accepted instead of throwing.
                    If blnForm3Ca1415 = True Then
                        ds.EnforceConstraints = False
                    End If
                    If blnForm3Cb1415 = True Then
                        ds.EnforceConstraints = False
                    End If

                    ' Each input table is matched by name to a template table, and every input row
                    ' becomes a new template row. Example: template columns A, B, C and an input
                    ' row A="x", B="" with no C gives a row with only A set.
                    For intDs As Integer = 0 To dsFinalxml.Tables.Count - 1
                        Dim dr1 As DataRow = Nothing
                        dt = dsFinalxml.Tables(intDs)
                        Dim i As Integer
                        For i = 0 To ds.Tables.Count - 1
                            dtSys = ds.Tables(i)
                            If dt.TableName = dtSys.TableName Then
                                Exit For
                            End If
                        Next
                        ' Needed because the search loop leaves dtSys on the last template table
                        ' when no name matches; unmatched input tables are dropped.
                        If dt.TableName = dtSys.TableName Then
                            For j As Integer = 0 To dsFinalxml.Tables(intDs).Rows.Count - 1
                                dr1 = ds.Tables(i).NewRow()
                                For k As Integer = 0 To ds.Tables(i).Columns.Count - 1
                                    Dim strColumn As String = ds.Tables(i).Columns(k).ColumnName
                                    If dsFinalxml.Tables(intDs).Columns.Contains(strColumn) = True Then
                                        ' Null and empty values are skipped, so the column keeps
                                        ' the template's default.
                                        If Not IsDBNull(dsFinalxml.Tables(intDs).Rows(j)(strColumn)) Then
                                            If dsFinalxml.Tables(intDs).Rows(j)(strColumn).ToString <> "" Then
                                                dr1.Item(strColumn) = dsFinalxml.Tables(intDs).Rows(j)(strColumn)
                                            End If
                                        End If
                                    End If
                                Next
                                ds.Tables(i).Rows.Add(dr1)
                            Next
                        End If
                    Next

                    Dim strCodeDescPath As String
                    strCodeDescPath = Application.StartupPath + "\CodeDesc.dll"
                    Dim conn As OleDbConnection
                    Dim con As String
                    ' Opens CodeDesc.dll as a Jet database to read the Sector table.
                    con = "Provider =Microsoft.Jet.OLEDB.4.0;data Source ='" & strCodeDescPath & "'; Jet Oledb:Database Password =YOUR_DB_PASSWORD"
                    conn = New OleDbConnection(con)
                    Dim cmd As OleDbCommand
                    cmd = conn.CreateCommand()
                    Dim adp As OleDbDataAdapter
                    adp = New OleDbDataAdapter(cmd)
                    Dim dsNew As New DataSet

                    conn.Open()

                    cmd.CommandText = "Select * from [Sector]"

                    adp.Fill(dsNew, "TableSector")
                    Dim sectorPath As String = Application.StartupPath + "\XmlSector.sys"
                    ' The sector rows join the report DataSet as TableSector beside the copied
                    ' form tables.
                    ds.Tables.Add(dsNew.Tables("TableSector").Copy)
                    ' The whole merged DataSet is written to XmlSector.sys, but only when that
                    ' file already exists.
                    If File.Exists(sectorPath) = True Then
                        ds.WriteXml(sectorPath)
                    Else
                        MessageBox.Show("XmlSector.Sys file is missing", "eFiling", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                    conn.Close()
                    cmd.Dispose()

                Catch ex As Exception
                    ' Errors in reading, copying or the database land here, and the user can
                    ' retry. The outer Catch is reached only by failures after this block.
                    If fs IsNot Nothing Then fs.Close()
                    MessageBox.Show(ex.Message, "eFiling", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    lblWait.Visible = False
                    btnPrint.Visible = True
                    Exit Sub

                End Try
                ' If no flag is set, objreport stays the empty ReportDocument made at the start.
                If blnForm3Ca = True Then
                    objreport = New eFiling3CA
                ElseIf blnForm3Cb = True Then
                    objreport = New eFiling3CB
                ElseIf bln29B = True Then
                    objreport = New eFiling29B
                ElseIf bln3CEB = True Then
                    objreport = New eFiling3CEB
                ElseIf blnForm3Ca1415 = True Then
                    objreport = New eFiling3CA1415
                ElseIf blnForm3Cb1415 = True Then
                    objreport = New eFiling3CB1415
                End If

                ' The report binds to ds, the template-shaped copy, not to dsFinalxml.
                objreport.SetDataSource(ds)
                frmrpt.CrystalReportViewer1.ReportSource = objreport
                frmrpt.Visible = False
                frmrpt.Show()

                lblWait.Visible = False
                btnPrint.Visible = True
                ds.Dispose()
                dsFinalxml.Dispose()
                dsSys.Dispose()
                fs.Dispose()
                fs.Close()
                ' Clearing the box means the next print fails the empty check until a file is
                ' browsed again.
                txtBrowseXML.Text = ""
            Else
                MessageBox.Show("Please select the XML file", "eFiling", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        Catch ex As SystemException
            ' Any SystemException that escapes, such as one thrown while building or binding the
            ' report, starts cr.msi from the startup folder and ends the program.
            MessageBox.Show("Please run the crystal Msi file and once again run for printing ", "eFiling-Printing", MessageBoxButtons.OK, MessageBoxIcon.Error)
            System.Diagnostics.Process.Start(Application.StartupPath + "\cr.msi")
            End
        End Try
    End Sub


    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim openfile As New OpenFileDialog
        openfile.Filter = "XML Files(*XML)|*.xml"
        openfile.ShowDialog()

        ' A cancelled dialog leaves FileName empty, so the earlier selection is kept.
        If openfile.FileName = "" Then
        Else
            strfileName = openfile.FileName
            txtBrowseXML.Text = strfileName
        End If
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub efilling_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim objp As String
        ' The whole command-line text decides whether printing is allowed.
        objp = Command()

        If objp <> "" Then
            ' The argument must convert to a Boolean such as True or False. True makes the path
            ' box read-only, so only Browse can fill it; False ends the program.
            Dim strDemoPrint As Boolean = CBool(objp)
            If strDemoPrint = True Then
                txtBrowseXML.ReadOnly = True
                txtBrowseXML.BackColor = Color.White
            Else
                MessageBox.Show("Printing option not available in demo version", "eFiling-Printing", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End
            End If
        Else

            MessageBox.Show("Please run it through eFiling Tax Audit application", "eFiling-Printing", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        End If
    End Sub

    ''' <summary>
    ''' This works line by line. The Annexure and ListAssociatedEnterprises tags must each sit alone
    ''' on a line; a closing tag that does not leaves the renaming on to the end of the file. The
    ''' renamed tags must match the column names in XmlData3CEB.sys, because only matching columns
    ''' are copied.
    ''' </summary>
    Private Sub ManupulateXMlForSectionCode(ByVal strInputFile As String, ByVal strOutputFile As String)
        Dim strRecord As String
        Dim sr As New IO.StreamReader(strInputFile)
        Dim sw As New IO.StreamWriter(strOutputFile, False)
        ' Reads one line ahead. Each pass writes the pending line and then reads the next, so the
        ' last line is still pending when EndOfStream becomes true.
        strRecord = sr.ReadLine
        While sr.EndOfStream = False
            If UCase(Trim(strRecord)) = UCase("<ns2:Annexure>") Then
                ' This inner loop stops on the closing tag without writing it; the write after the
                ' second block writes it.
                Do While UCase(Trim(strRecord)) <> UCase("</ns2:Annexure>") And strRecord IsNot Nothing
                    ' Both tags must be on the same line. "<ns2:SectionCode>X</ns2:SectionCode>"
                    ' becomes "<ns2:SectionCode1>X</ns2:SectionCode1>". The Text comparison also
                    ' renames other casings of SectionCode.
                    If InStr(Trim(strRecord), "<ns2:SectionCode>") > 0 And InStr(Trim(strRecord), "</ns2:SectionCode>") > 0 Then
                        strRecord = Replace(strRecord, "SectionCode", "SectionCode1", 1, -1, CompareMethod.Text)
                    End If
                    sw.WriteLine(strRecord)
                    strRecord = sr.ReadLine
                Loop
            End If
            If UCase(Trim(strRecord)) = UCase("<ns2:ListAssociatedEnterprises>") Then
                Do While UCase(Trim(strRecord)) <> UCase("</ns2:ListAssociatedEnterprises>") And strRecord IsNot Nothing
                    ' Unlike SectionCode, either tag alone is enough here, so an element spread
                    ' over several lines is still renamed on both its lines.
                    If InStr(Trim(strRecord), "<ns2:UniqueId>") > 0 Or InStr(Trim(strRecord), "</ns2:UniqueId>") > 0 Then
                        strRecord = Replace(strRecord, "UniqueId", "UniqueId1", 1, -1, CompareMethod.Text)
                    End If
                    sw.WriteLine(strRecord)
                    strRecord = sr.ReadLine
                Loop
            End If
            sw.WriteLine(strRecord)
            strRecord = sr.ReadLine
        End While
        ' Writes the line that was still pending when the While loop ended.
        sw.WriteLine(strRecord)
        sw.Flush()
        sw.Close()
        sr.Close()
    End Sub

    Private Sub ManupulateXMLForRemovingNameSpace(ByVal strInputFile As String, ByVal strOutputFile As String)
        Dim strContent As String
        Dim sr As New IO.StreamReader(strInputFile)
        Dim sw As New IO.StreamWriter(strOutputFile, False)
        strContent = sr.ReadToEnd
        ' Every ns1: in the text, in any case, becomes ns3:. For example, "<ns1:Name>" becomes
        ' "<ns3:Name>". Nothing else in the file changes.
        strContent = Replace(strContent, "ns1:", "ns3:", 1, -1, CompareMethod.Text)
        sw.WriteLine(strContent)
        sw.Flush()
        sw.Close()
        sr.Close()
    End Sub
End Class
