''' <summary>frmMainForm's start and the choice of year and form.</summary>
Public Class MainFormTests
    Inherits MainFormSession

    Public Sub New()
        ' False leaves the year and form unchosen, so each test starts from the form as loaded.
        MyBase.New(False)
    End Sub

    <Fact>
    Public Sub LoadListsTheCatalogueYears()
        ' Both year lists and the second form list are filled when the form loads, before any
        ' choice is made.
        Assert.Contains("2016-17", frm.cmbAY.Items.Cast(Of String))
        Assert.Contains("2016-17", frm.cmbAY2.Items.Cast(Of String))
        Assert.Contains("29B", frm.cmbFormNo2.Items.Cast(Of String))
    End Sub

    <Fact>
    Public Sub ChoosingTheYearListsItsForms()
        Choose(frm.cmbAY, "2016-17")

        ' After 2016-17 is chosen, 29B is the only form listed.
        Assert.Equal({"29B"}, frm.cmbFormNo.Items.Cast(Of String))
    End Sub

    <Fact>
    Public Sub ChoosingTheFormShowsItsDescriptionAndPathsAndOpensItsRules()
        Choose(frm.cmbAY, "2016-17")
        Choose(frm.cmbFormNo, "29B")

        ' Choosing the form sets the shared strFormNo, fills the description, the template path
        ' and the sample path, and opens the form's rules database.
        Assert.Equal("29B", CommonModule.strFormNo)
        Assert.StartsWith("Form 29B", frm.lblDescription.Text)
        Assert.Equal(ProgramFolder & "\Templates\Form29B_1617.xls", frm.txtTemplatePath.Text)
        Assert.Equal(ProgramFolder & "\Samples\Form29B_1617_Sample.xls", frm.txtSamplePath.Text)
        Assert.True(File.Exists(Path.Combine(ProgramFolder, "Templates", "Form29B_1617.xls")))
        Assert.True(File.Exists(Path.Combine(ProgramFolder, "Samples", "Form29B_1617_Sample.xls")))
        ' The rules database is eFTA29B1617.dll in the program folder, joined with a forward
        ' slash.
        Assert.Equal(ProgramFolder & "/eFTA29B1617.dll", CommonModule.conn.DataSource)
    End Sub

    <Fact>
    Public Sub OpenTemplateFindsTheTemplateFromAnotherFolderAndTheProgramStaysUp()
        Choose(frm.cmbAY, "2016-17")
        Choose(frm.cmbFormNo, "29B")
        ' The working directory is moved away from the program folder, so the template must be
        ' found through its full path.
        Environment.CurrentDirectory = Path.GetTempPath()

        ' Where no program can open the workbook, the reason is shown instead.
        Dim texts As List(Of String) = Answering(Sub() Click(frm.btnOpenTemplate))

        ' Only the not-found message fails the test. Any other message, such as no program being
        ' able to open the workbook, is allowed.
        Assert.DoesNotContain(texts, Function(strText) strText.EndsWith("file is not found."))
    End Sub

    <Fact>
    Public Sub TheLogTabWithNoLogTellsThatNoXmlWasMade()
        ' With Interop.XMLSuccess.dll deleted, opening the log tab must show this one message and
        ' nothing else.
        File.Delete(Path.Combine(ProgramFolder, "Interop.XMLSuccess.dll"))

        Dim texts As List(Of String) = Answering(Sub() frm.TabControl2.SelectedTab = frm.TabPage2)

        Assert.Equal({"XML has not been generated yet."}, texts)
    End Sub
End Class
