''' <summary>The start of each program, as the program itself runs it.</summary>
Public Class StartTests

    <Fact>
    Public Sub EFillingAuditStartsInDemoModeAndDemoOpensTheMainForm()
        Using app As New ProgramProbe("eFillingAudit.exe", "")
            ' No licence key ships and the licence server cannot be reached.
            Assert.Equal("Demo|True|False", app.WaitFor("frmWelcome", "cmdAgree"))
            ' Each answer is the control's text and two True/False fields, joined by "|".
            Assert.Equal("Licensing Policy|True|False", app.Ask("show frmWelcome lblLicence"))

            app.Ask("click frmWelcome cmdAgree")

            ' The main form can appear only after the click is handled, so it is polled with
            ' WaitFor rather than asked for once.
            Assert.StartsWith("eFiling Tax Audit|True", app.WaitFor("frmMainForm", "frmMainForm"))
            ' StartsWith checks only the title and the second field, which is False for the
            ' welcome form once the main form is up.
            Assert.StartsWith("eFiling Tax Audit|False", app.Ask("show frmWelcome frmWelcome"))
        End Using
    End Sub

    <Fact>
    Public Sub XmlCRReportStartedWithTrueOffersAReadOnlyPathWithBrowseAndPrint()
        Using app As New ProgramProbe("xmlCRReport.exe", "True")
            Assert.Equal("|True|True", app.WaitFor("efilling", "txtBrowseXML"))
            Assert.Equal("Browse|True|False", app.Ask("show efilling btnBrowse"))
            Assert.Equal("&Print Report|True|False", app.Ask("show efilling btnPrint"))
        End Using
    End Sub
End Class
