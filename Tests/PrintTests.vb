''' <summary>The print tool 001, started with "True" as 002 starts it in the licensed version.</summary>
Public Class PrintTests
    Inherits MainFormSession

    ''' <summary>
    ''' Set by Print from the probe's "show" answer for the report form.
    ''' </summary>
    Private strReport As String

    Public Sub New()
        MyBase.New(True)
    End Sub

    ''' <summary>Browse's choice of each XML in turn, then Print, in one run of the tool; the
    ''' probe's answers to the clicks, one line each.</summary>
    Private Function Print(ByVal ParamArray arrXml() As String) As String
        ' ProgramProbe runs xmlCRReport.exe with the argument "True". The using block ends that
        ' run after the answers are collected.
        Using app As New ProgramProbe("xmlCRReport.exe", "True")
            ' Commands are sent only once the efilling form and its txtBrowseXML are up.
            app.WaitFor("efilling", "txtBrowseXML")
            Dim lstAnswers As New List(Of String)
            For Each strXml As String In arrXml
                If strXml <> "" Then
                    ' strfileName is set as a field of the form and txtBrowseXML as a control's
                    ' Text, which Browse would fill. An empty entry skips both, so Print is
                    ' clicked with nothing chosen.
                    app.Ask("set efilling strfileName " & strXml)
                    app.Ask("set efilling txtBrowseXML " & strXml)
                End If
                ' The click answer is "clicked", then "|" and the text of each message box shown
                ' meanwhile.
                lstAnswers.Add(app.Ask("click efilling btnPrint"))
            Next
            ' Naming frmReport as both form and control returns the form itself as
            ' "Text|Visible|ReadOnly". So a report that is shown starts "eFiling Report|True".
            strReport = app.Ask("show frmReport frmReport")
            ' The answers are joined with vbLf, one line per printed file.
            Return String.Join(vbLf, lstAnswers)
        End Using
    End Function

    ''' <summary>The report data that the tool wrote into XmlSector.sys.</summary>
    Private Function ReportData() As DataSet
        Dim ds As New DataSet
        ' The tool writes its report data into XmlSector.sys, which is read back here as a
        ' DataSet.
        ds.ReadXml(Path.Combine(ProgramFolder, "XmlSector.sys"))
        Return ds
    End Function

    Private Shared Function TestFile(ByVal strXml As String) As String
        ' A fresh GUID in the "N" format gives each test file its own name in the temp folder.
        Dim strPath As String = Path.Combine(Path.GetTempPath(), "efa-" & Guid.NewGuid().ToString("N") & ".xml")
        File.WriteAllText(strPath, strXml)
        Return strPath
    End Function

    <Fact>
    Public Sub TheXmlOf29BIsPrintedWithTheSectorTable()
        CreateXml(CopyOfSample())

        ' "clicked" with no "|" part means the print showed no message box.
        Assert.Equal("clicked", Print(Path.Combine(ProgramFolder, "Sample Industries Limited", "AABCS1234K_29B_1617.xml")))

        Assert.StartsWith("eFiling Report|True", strReport)
        Dim ds As DataSet = ReportData()
        Assert.Equal("AABCS1234K", ds.Tables("CompanyDetails").Rows(0)("PAN"))
        Assert.Equal(3, ds.Tables("BookProfitItem").Rows.Count)
        Assert.Equal("Pune", ds.Tables("Verification").Rows(0)("Place"))
        Assert.Equal(10, ds.Tables("TableSector").Rows.Count)
    End Sub

    <Fact>
    Public Sub A3CAOf2014OrLaterIsReadWithTheRewrittenNamespaceAndThe1415Template()
        ' Every element uses the ns1 prefix, while the ns3 prefix is declared but unused. Both
        ' tables must still reach the report data with their values.
        Dim strXml As String = TestFile(
            "<ITR xmlns:ns1=""urn:f3ca:2013"" xmlns:ns3=""urn:f3ca:2014"">" & vbLf &
            "  <ns1:F3CA>" & vbLf &
            "    <ns1:Form_Details><ns1:AssessmentYear>2015</ns1:AssessmentYear><ns1:PAN>AAACA1234A</ns1:PAN></ns1:Form_Details>" & vbLf &
            "    <ns1:AuditReport><ns1:AuditorName>B and Co</ns1:AuditorName></ns1:AuditReport>" & vbLf &
            "  </ns1:F3CA>" & vbLf & "</ITR>")

        Assert.Equal("clicked", Print(strXml))

        Dim ds As DataSet = ReportData()
        Assert.Equal("B and Co", ds.Tables("AuditReport").Rows(0)("AuditorName"))
        Assert.Equal("AAACA1234A", ds.Tables("Form_Details").Rows(0)("PAN"))
    End Sub

    <Fact>
    Public Sub A3CEBHasItsSectionCodesAndUniqueIdsRenamed()
        ' SectionCode and UniqueId must reach the report data under the columns SectionCode1 and
        ' UniqueId1.
        Dim strXml As String = TestFile(
            "<ITR xmlns:ns2=""urn:f3ceb"">" & vbLf &
            "  <ns2:F3CEB>" & vbLf &
            "    <ns2:Form_Details><ns2:AssessmentYear>2016</ns2:AssessmentYear></ns2:Form_Details>" & vbLf &
            "    <ns2:Annexure>" & vbLf & "      <ns2:SectionCode>92C</ns2:SectionCode>" & vbLf & "      <ns2:Amount>1000</ns2:Amount>" & vbLf & "    </ns2:Annexure>" & vbLf &
            "    <ns2:ListAssociatedEnterprises>" & vbLf & "      <ns2:UniqueId>7</ns2:UniqueId>" & vbLf & "    </ns2:ListAssociatedEnterprises>" & vbLf &
            "  </ns2:F3CEB>" & vbLf & "</ITR>")

        Assert.Equal("clicked", Print(strXml))

        Dim ds As DataSet = ReportData()
        Assert.Equal("92C", ds.Tables("Annexure").Rows(0)("SectionCode1"))
        Assert.Equal("7", ds.Tables("ListAssociatedEnterprises").Rows(0)("UniqueId1"))
    End Sub

    <Fact>
    Public Sub AFileOfAnotherFormIsInvalidAndA29BXmlPrintsAfterIt()
        CreateXml(CopyOfSample())

        ' Both files are printed in one run of the tool. The first, an F16 file, answers with
        ' "Invalid file", and the second answers with a plain "clicked".
        Assert.Equal("clicked|Invalid file" & vbLf & "clicked", Print(TestFile("<ITR><F16><Form_Details><PAN>X</PAN></Form_Details></F16></ITR>"),
                                                                  Path.Combine(ProgramFolder, "Sample Industries Limited", "AABCS1234K_29B_1617.xml")))

        ' The report data left at the end comes from the 29B file printed after the refusal.
        Assert.Equal("AABCS1234K", ReportData().Tables("CompanyDetails").Rows(0)("PAN"))
    End Sub

    <Fact>
    Public Sub A29BXmlWithMoreTablesThanItsTemplatePrintsTheTablesItKnows()
        CreateXml(CopyOfSample())
        Dim strXml As String = File.ReadAllText(Path.Combine(ProgramFolder, "Sample Industries Limited", "AABCS1234K_29B_1617.xml"))

        ' An extra Note table is added after Verification. Print must still succeed and fill the
        ' tables the template knows.
        Assert.Equal("clicked", Print(TestFile(strXml.Replace("</Verification>", "</Verification><Note><Text>x</Text></Note>"))))

        Assert.Equal("AABCS1234K", ReportData().Tables("CompanyDetails").Rows(0)("PAN"))
    End Sub

    <Fact>
    Public Sub A3CEBWhoseAnnexureClosesOnAnotherElementsLineIsStillPrinted()
        ' Here the Annexure closing tag sits on the same line as Amount. The SectionCode1 column
        ' must still be filled.
        Dim strXml As String = TestFile(
            "<ITR xmlns:ns2=""urn:f3ceb"">" & vbLf &
            "  <ns2:F3CEB>" & vbLf &
            "    <ns2:Form_Details><ns2:AssessmentYear>2016</ns2:AssessmentYear></ns2:Form_Details>" & vbLf &
            "    <ns2:Annexure>" & vbLf & "      <ns2:SectionCode>92C</ns2:SectionCode>" & vbLf & "      <ns2:Amount>1000</ns2:Amount></ns2:Annexure>" & vbLf &
            "  </ns2:F3CEB>" & vbLf & "</ITR>")

        Assert.Equal("clicked", Print(strXml))

        Assert.Equal("92C", ReportData().Tables("Annexure").Rows(0)("SectionCode1"))
    End Sub

    <Fact>
    Public Sub PrintWithNoFileChosenIsRefused()
        ' Print("") skips both sets, so the click's only message is the refusal.
        Assert.Equal("clicked|Please select the XML file", Print(""))
    End Sub

    <Fact>
    Public Sub PrintFormsInTheDemoVersionStartsThePrintToolWithFalse()
        ' The demo flag comes from CheckLicenseKey; this test expects the tool to be started with
        ' the argument False.
        CommonModule.blnDemoVersion = Not CommonModule.CheckLicenseKey()
        ' The IDs of the processes that exist before the click, so that only processes started by
        ' it are examined.
        Dim before As New HashSet(Of Integer)(Process.GetProcesses().Select(Function(p) p.Id))
        frm.TabControl2.SelectedTab = frm.TabPage6

        Click(frm.btnPrint)

        Dim watch As Stopwatch = Stopwatch.StartNew()
        Dim strCommandLine As String = ""
        ' New processes are polled for up to 20 seconds until one whose command line names
        ' xmlCRReport.exe appears.
        While strCommandLine = "" AndAlso watch.ElapsedMilliseconds < 20000
            For Each proc As Process In Process.GetProcesses().Where(Function(p) Not before.Contains(p.Id))
                Dim strLine As String = ""
                Try
                    ' Each argument in /proc/ID/cmdline ends with a NUL character, which becomes a
                    ' space. A process that ends before its file is read raises an IOException and
                    ' is passed over.
                    strLine = File.ReadAllText("/proc/" & proc.Id & "/cmdline").Replace(ChrW(0), " ")
                Catch ex As IOException
                End Try
                If strLine.Contains("xmlCRReport.exe") Then
                    strCommandLine = strLine
                    ' The tool is killed once found, so that it does not outlive the test.
                    proc.Kill()
                End If
            Next
        End While
        ' The trailing space is the last argument's NUL character, so "False " must be the last
        ' argument.
        Assert.EndsWith("xmlCRReport.exe False ", strCommandLine)
    End Sub
End Class
