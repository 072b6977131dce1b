' Drives a Windows form that works on filing forms listed in a catalogue table: it builds an XML
' filing from a filled Excel workbook, rebuilds a workbook from such an XML, moves an older
' workbook's data into a newer template, and starts printing. Picking a year and a form runs
' ChooseForm, whose SetVariables call reads the catalogue row into the form's paths, prefixes and
' namespaces; ChooseForm then points conn at that form's rules database. LoadRules reads through
' conn, so a form must be chosen before any rules load. Each conversion resets the shared DataSets
' it uses before it runs, so tables from an earlier run are not mixed in.
Imports System.Data.OleDb
Imports System.IO
Imports System.Security.Cryptography
Imports SoftLicensingLib
Imports SoftLicensingService

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent must run first, since it creates the combo boxes and labels that the
    ''' Load handler fills.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The Finally makes sure the base form is disposed even if disposing the component
            ' list throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label14 As Windows.Forms.Label
    Friend WithEvents cmbAY2 As Windows.Forms.ComboBox
    Friend WithEvents cmdGetNewExcel As Windows.Forms.Button
    Friend WithEvents cmdBrowseOldExcel As Windows.Forms.Button
    Friend WithEvents txtOlderExcelFile As Windows.Forms.TextBox
    Friend WithEvents Label12 As Windows.Forms.Label
    Friend WithEvents lblExToExStatus As Windows.Forms.Label
    Friend WithEvents Userstatus1 As eFillingAudit.Userstatus
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents lblTotatLogCount As System.Windows.Forms.Label
    Private WithEvents label67 As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox17 As System.Windows.Forms.GroupBox
    Friend WithEvents wbSupports As System.Windows.Forms.WebBrowser
    Friend WithEvents grpCreateComments As System.Windows.Forms.GroupBox
    Friend WithEvents txtExcelCommentPath As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents btnWorcComment As System.Windows.Forms.Button
    Friend WithEvents btnBrowseExcelComment As System.Windows.Forms.Button
    Friend WithEvents cmbAY3 As System.Windows.Forms.ComboBox
    Friend WithEvents lbAYCOMMENT As System.Windows.Forms.Label
    Friend WithEvents chkComment As System.Windows.Forms.CheckBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label

    Private objWorkBook As Object
    Private strSheetname As String
    Private strYN As String
    Private strRows As String
    Private strColumns As String
    Private strFixedVar As String
    Private strStatus As String
    Private strstartRow As String
    Private strPrevSheet As String
    Private i As Integer
    Private j As Integer
    ''' <summary>
    ''' Excel is reached late-bound through CreateObject, so the application and workbook are typed
    ''' Object and every member call on them is resolved at run time.
    ''' </summary>
    Private objExcel As Object
    Private mRowNo As String
    Private mColNo As String
    Private strDataType As String
    Private strMandatory As String
    Private MinVal As String
    Private MaxVal As String
    Private FractionDigit As String
    Private StrDvalue As String
    Private strError As String
    Private strExlValue As String
    Private strPatternid As String
    Private strOrderNo As String
    Private strField1 As String
    Private strParentName As String
    Private strElement As String
    Private strWrongPattern As String
    Private strErrMessage As String
    Private blnErrorFound As Boolean
    Private cmdeFiling As OleDbCommand = New OleDbCommand
    Private dtTempView As DataView

    Private dvVariableSheet As DataView
    ''' <summary>
    ''' View over dsDll's "Sheet Names" table, built anew each time that table is loaded.
    ''' </summary>
    Private dvSheetName As DataView
    Private strRootElementId As String
    Private strRootElement As String
    Private strFileNamePrefix As String
    Private strFileName As String
    Private strTempFileName As String
    Private strNamespace As String
    Private strNamespaceToBeReplace As String
    Private strNamespaceToBeReplace1 As String
    Private strNamespaceToBeReplace2 As String
    Private strDatasetName As String
    Private strDatasetPrefix As String
    Private Const constIntFormulaRow As Integer = 2000
    Private Const constIntFormulaRow1 As Integer = 2001
    Private Const constIntFormulaRow2 As Integer = 2002
    Private Const constIntFormulaRow3 As Integer = 2003
    Private Const constIntFormulaRow4 As Integer = 2004
    Private Const constIntFormulaRow5 As Integer = 2005
    Private Const constIntFormulaCol As Integer = 100
    Private Const constIntFormulaCol1 As Integer = 101
    Private Const constIntFormulaCol2 As Integer = 102
    Private Const constIntFormulaCol3 As Integer = 103
    Private Const constIntFormulaCol4 As Integer = 104
    Private Const constIntFormulaCol5 As Integer = 105
    Private streNumId As String
    Private strSplitData() As String
    ''' <summary>
    ''' Set by SetVariables to full paths under the program folder, or to empty strings when the
    ''' catalogue has no row for the chosen year and form.
    ''' </summary>
    Public strTemplatePath As String
    Public strSamplePath As String
    Private strFormPrint As String
    Private strYearPrint As String
    Private strNamespaceReplace As String
    'Sheet password
    Private strWSheetPwd As String = "@TrFfcs#"
    Private strPAN As String
    Private strFinYear As String
    Private strCompName As String
    Private strFilePath As String
    ''' <summary>
    ''' Target of the two workbook-building tasks: the XML's path with .xls, or the older workbook's
    ''' name plus an underscore and the year.
    ''' </summary>
    Private strNewExcelPath As String
    Private intMaxExpressionId As Integer
    Private srFile As StreamWriter
    Private blnValidateXML As Boolean

    ''' <summary>
    ''' File name of the catalogue, opened as a Jet database in the program's folder whatever its
    ''' extension.
    ''' </summary>
    Private streFTADatabase As String = "eFTA.dll"
    Private dseFTA As DataSet
    ''' <summary>
    ''' Created once at load and opened and closed around each query, so it is closed between calls
    ''' and Open does not fail on an already open connection.
    ''' </summary>
    Private conneFTA As OleDbConnection
    Private strExcelSample3CA As String
    Private ValidationCondition4 As Boolean
    Private Sheet18Counter As Boolean = False
#Region "Form, year and form choice"
    Private Sub frmMainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Fill opens and closes conneFTA itself for each adapter, so no explicit Open is
            ' needed here.
            conneFTA = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strAppPath & "\" & streFTADatabase)
            dseFTA = New DataSet
            Dim dbaCatalogue As New OleDbDataAdapter("SELECT DISTINCT Assyear from eFTA where Active =-1 order by Assyear", conneFTA)
            dbaCatalogue.Fill(dseFTA, "Assyear")
            ' Grouping by FormNo with MAX(SrNo) lists each active form once, ordered by its
            ' highest serial number, whatever years it appears in.
            dbaCatalogue = New OleDbDataAdapter("SELECT FormNo,MAX(SrNo) from eFTA where Active =-1 group by FormNo order by MAX(SrNo)", conneFTA)
            dbaCatalogue.Fill(dseFTA, "FormNo")
            ' One year list feeds the year boxes of all three tabs; only cmbFormNo2 is filled
            ' here, because cmbFormNo is refilled for each chosen year.
            For Each drYear As DataRow In dseFTA.Tables("Assyear").Rows
                cmbAY.Items.Add(drYear("Assyear").ToString)
                cmbAY2.Items.Add(drYear("Assyear").ToString)
                cmbAY3.Items.Add(drYear("Assyear").ToString)
            Next
            For Each drForm As DataRow In dseFTA.Tables("FormNo").Rows
                cmbFormNo2.Items.Add(drForm("FormNo").ToString)
            Next
        Catch ex As Exception
            ' A failure is only reported; the form still shows with whatever had been loaded up to
            ' that point.
            MessageBox.Show(ex.Message, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub frmMainForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' frmWelcome stays loaded behind this form, hidden.
        frmWelcome.Hide()
    End Sub

    ''' <summary>
    ''' End stops the whole process at once, so forms still loaded but hidden, such as frmWelcome,
    ''' do not outlive this one.
    ''' </summary>
    Private Sub frmMainForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        End

    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click

        ' Application.Exit closes the open forms, which raises FormClosed here and so reaches End.
        Application.Exit()

    End Sub

    ''' <summary>
    ''' Hiding rather than closing keeps this form's selections and paths for when it is shown
    ''' again.
    ''' </summary>
    Private Sub cmdBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBack.Click
        frmWelcome.Show()
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Fills cmbFormNo with the active forms of the chosen year, ordered by highest serial number;
    ''' the list is cleared first so forms of a previously chosen year do not remain.
    ''' </summary>
    Private Sub cmbAY_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbAY.SelectionChangeCommitted
        Dim dbrTemp As OleDbDataReader
        Dim dbcCommand As New OleDbCommand("SELECT FormNo,MAX(SrNo) from eFTA where Active =-1 and Assyear = ? group by FormNo order by MAX(SrNo)", conneFTA)
        dbcCommand.Parameters.AddWithValue("@Assyear", cmbAY.Text)
        conneFTA.Open()
        dbrTemp = dbcCommand.ExecuteReader()
        cmbFormNo.Items.Clear()
        While dbrTemp.Read()
            cmbFormNo.Items.Add(dbrTemp.Item("FormNo").ToString())
        End While
        dbrTemp.Close()
        conneFTA.Close()
        dbcCommand.Dispose()
    End Sub

    ''' <summary>
    ''' Makes strFNo the chosen form: its catalogue row sets the form's variables, and conn points
    ''' at the rules database that the row names.
    ''' </summary>
    Private Sub ChooseForm(ByVal strFNo As String, ByVal strAY As String)
        ' strFormNo is what the log line of a created XML records as the form.
        strFormNo = strFNo
        SetVariables(strFNo, strAY)
        ' conn is only created here, not opened; it must follow SetVariables, which sets
        ' strDllName, and LoadRules's adapter opens and closes it during each fill.
        conn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strAppPath & "\" & strDllName)
    End Sub

    ''' <summary>
    ''' Picking a form on the Create XML tab chooses it with cmbAY's year and shows its template and
    ''' sample paths, which are blank when the catalogue has no row for that pair.
    ''' </summary>
    Private Sub cmbFormNo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFormNo.SelectedIndexChanged
        ChooseForm(cmbFormNo.Text, cmbAY.Text)
        txtTemplatePath.Text = strTemplatePath
        txtSamplePath.Text = strSamplePath
    End Sub

    ''' <summary>
    ''' The Excel to Excel tab has its own year box; cmdGetNewExcel chooses the form again before
    ''' running, so a year changed after the form was picked is still used.
    ''' </summary>
    Private Sub cmbFormNo2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFormNo2.SelectedIndexChanged
        ChooseForm(cmbFormNo2.Text, cmbAY2.Text)
    End Sub

    Public Sub SetVariables(ByVal strFNo As String, ByVal strAY As String)
        'This function sets the variables based on the form selected and the Assessment year chosen
        'The information is taken from the eFTA table
        Dim dReader As OleDbDataReader
        ' Only the first matching row is read; any further rows for the same year and form are
        ' ignored.
        Dim dCommand As New OleDbCommand("SELECT * from eFTA where Active =-1 and Assyear = ? and FormNo = ?", conneFTA)
        ' OleDb binds ? parameters by position: Assyear before FormNo.
        dCommand.Parameters.AddWithValue("@Assyear", If(strAY, ""))
        dCommand.Parameters.AddWithValue("@FormNo", If(strFNo, ""))
        conneFTA.Open()
        dReader = dCommand.ExecuteReader
        ' Without a matching row every value is blanked, so nothing of an earlier form is kept.
        Dim blnFound As Boolean = dReader.Read()
        ' strField reads a column of the current row, or gives an empty string when no row
        ' matched, so each assignment below blanks its variable on a miss.
        Dim strField = Function(strName As String) If(blnFound, dReader(strName).ToString, "")
        strDllName = strField("DllFile")
        strSchemaName = strField("SchemaFile")
        ' For example a Prefix of ABC gives MyTempeFilingAuditABC.xml; with no row the name stays
        ' empty instead of a name without a prefix.
        strTempFileName = If(blnFound, "MyTempeFilingAudit" & strField("Prefix") & ".xml", "")
        strFileNamePrefix = strField("Prefix")
        lblDescription.Text = strField("FormDescription")
        grpDesc.Visible = blnFound
        ' The catalogue's folders are relative to the program's folder.
        strTemplatePath = If(blnFound, strAppPath & "\" & strField("ExcelTemplatePath") & "\" & strField("ExcelTemplate"), "")
        ' Worked case: with the program in C:\App, an ExcelSamplePath of Samples and an
        ' ExcelSample of S.xls give C:\App\Samples\S.xls.
        strSamplePath = If(blnFound, strAppPath & "\" & strField("ExcelSamplePath") & "\" & strField("ExcelSample"), "")
        strNamespace = strField("NameSpace")
        strNamespaceToBeReplace = strField("NamespaceTobeRepace")
        strNamespaceToBeReplace1 = strField("NamespaceTobeRepace1")
        strNamespaceToBeReplace2 = strField("NamespaceTobeRepace2")
        strNamespaceReplace = strField("NamespaceRepaceWith")
        ' This is the value ValidateExcelTemplate compares with cell B2 of the workbook's
        ' Instructions sheet.
        strExcelCurrentVersion = strField("ExcelCurrentVersion")
        strDatasetName = strField("DataSetName")
        strDatasetPrefix = strField("DataSetPrefix")
        ' The reader is closed before its connection, and the connection is closed so the next
        ' query's Open succeeds.
        dReader.Close()
        conneFTA.Close()
        dCommand.Dispose()
    End Sub

    ''' <summary>Opens the chosen form's template or sample in the program the system has for it.</summary>
    Private Sub OpenFormFile(ByVal strPath As String)
        ' The form is checked first, so with no form chosen the user is asked for one rather than
        ' told that an empty path was not found.
        If cmbFormNo.Text = "" Then
            MessageBox.Show("Please select the Form No.", strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
        ElseIf File.Exists(strPath) Then
            Try
                ' Starting a document path opens it with the program associated with its
                ' extension; failures such as a missing association are shown rather than thrown.
                Process.Start(strPath)
            Catch ex As Exception
                MessageBox.Show(ex.Message, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Else
            MessageBox.Show(strPath & " file is not found.", strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub btnOpenTemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenTemplate.Click
        OpenFormFile(strTemplatePath)
    End Sub

    Private Sub btnOpenSample_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenSample.Click
        OpenFormFile(strSamplePath)
    End Sub

    ''' <summary>
    ''' The log is reread each time its tab is selected, so entries written by runs since the last
    ''' visit appear.
    ''' </summary>
    Private Sub TabControl2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl2.SelectedIndexChanged
        If TabControl2.SelectedTab Is TabPage2 Then
            ReadLog()
        ElseIf TabControl2.SelectedTab Is TabPage3 Then
            ' The support page comes from the web when a connection is present, otherwise from a
            ' local copy in the program's folder.
            If blnIsInternetConnected Then
                wbSupports.Navigate("http://www.tellania.example/Downloads/ITR/eFTASample1617.html")
            Else
                wbSupports.Navigate(Application.StartupPath & "\eFTASample1617.html")
            End If
        End If
    End Sub

    Private Sub lblReleaseNotes_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblReleaseNotes.LinkClicked
        ShowReleaseNote()
    End Sub

    Private Sub lblSupport_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblSupport.LinkClicked
        frmSupport.Show()
    End Sub
#End Region
#Region "Create XML"
    ''' <summary>Lets the user pick a file: it is shown in txtPath and kept in strPath; Cancel keeps both.</summary>
    Private Sub BrowseFile(ByVal strFilter As String, ByVal txtPath As TextBox, ByRef strPath As String)
        Dim dlg As New OpenFileDialog()
        dlg.Filter = strFilter
        If dlg.ShowDialog() = DialogResult.OK Then
            txtPath.Text = dlg.FileName
            strPath = Trim(txtPath.Text)
        End If
    End Sub

    Private Sub btnBrowseExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseExcel.Click
        ' strExcelPath is passed ByRef, so the field itself takes the chosen path.
        BrowseFile("Excel File (*.xls)|*.xls", txtExcelFilePath, strExcelPath)
    End Sub

    Private Sub btnCreateXML_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateXML.Click
        If cmbAY.Text = "" Then
            MessageBox.Show("Please select the Assessment Year.", strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        ElseIf cmbFormNo.Text = "" Then
            MessageBox.Show("Please select the Form No.", strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        ElseIf txtExcelFilePath.Text = "" Or strExcelPath = "" Then
            MessageBox.Show("Please select the Excel file.", strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Cursor = Cursors.WaitCursor
        ' Reset empties the tables of an earlier run, so the rules and the workbook load anew.
        ResetDataSets()
        ' Each step runs only if the one before passed: a wrong template stops before the workbook
        ' is read, and bad data stops before any XML is made.
        If ValidateExcelTemplate() Then
            ' The sheet list that ValidateExcelTemplate just loaded tells ReadExcelData which
            ' sheets to read.
            ReadExcelData(strExcelPath, dsDll.Tables("Sheet Names"))
            If validateExcelData() Then
                ' The form's schema gives dsMain its tables, before any row is copied in.
                dsMain.ReadXmlSchema(strAppPath & "\" & strSchemaName)
                CopyDataToDatatable()
                GenerateFinalXML()
                ' The XML's path is built from strFilePath and strFileName only after
                ' GenerateFinalXML has run.
                ValidateXML(strFilePath & "\" & strFileName)
                ' One comma-separated log line: current time, PAN, company name, year and form
                ' number.
                GenerateLog(Now & "," & strPAN & "," & strCompName & "," & cmbAY.Text & "," & strFormNo)
                MessageBox.Show("XML file created: " & strFilePath & "\" & strFileName, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' After success the tables are emptied; on the error paths they are left as they
                ' are until the next run's reset.
                ResetDataSets()
                lblStatus.Visible = False
                ProgressBar1.Visible = False
            ElseIf dsDll.Tables.Contains("eFilingMaster") Then
                ' A workbook of another year has already been refused, and its rules reset.
                UpdateErrorSummary()
                MessageBox.Show("Errors were found in the Excel file. Each is marked in the file and listed on its ErrorSummary sheet; correct them and create the XML again.", strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Loads the rules' sheet list into dsDll "Sheet Names" and dvSheetName, then checks that the
    ''' workbook is of the current template version and has every sheet of the list.
    ''' </summary>
    Private Function ValidateExcelTemplate() As Boolean
        ' blnError starts False and any failed check sets it; the function returns its negation.
        Dim blnError As Boolean
        Dim varobjSheetNameF As Object
        Dim strCellValue As String = ""
        Try
            ' Fill appends rows to an existing table that has no key, which is why each run resets
            ' dsDll before this load.
            LoadRules("Sheet Names", "Select * from [SheetNames]")
            dvSheetName = New DataView(dsDll.Tables("Sheet Names"))
            lblStatus.Visible = True
            lblStatus.Text = "Validating Excel Sheet"
            ' StoreExcelProcess and GetExcelProcess bracket the creation of the Excel instance.
            StoreExcelProcess()
            objExcel = CreateObject("Excel.Application")
            GetExcelProcess()
            ' The two False arguments are Excel's UpdateLinks and ReadOnly, so links are not
            ' refreshed and the workbook opens for writing.
            objWorkBook = objExcel.Workbooks.Open(strExcelPath, False, False)
            ' Versions are compared as text, so a workbook showing 1.0 does not match a catalogue
            ' version of 1.
            If Not strExcelCurrentVersion = GetExcelVersion(objWorkBook) Then
                MessageBox.Show("Selected Excel file is not of current version which is Version :" & strExcelCurrentVersion, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                blnError = True
            Else
                For Each drSheet As DataRow In dsDll.Tables("Sheet Names").Rows
                    ' Rows whose first column, the sheet name, is empty are skipped.
                    If drSheet(0).ToString <> "" Then
                        Try
                            ' A missing sheet, or a probe cell that cannot be read, marks the
                            ' workbook invalid; the probe is the last column's heading cell.
                            varobjSheetNameF = objWorkBook.Worksheets(drSheet(0).ToString)
                            ' Column 3 selects the probe row: F with 5 in column 2 probes row 1 of
                            ' column 5; V with 10 in column 5 probes row 9 of that column; any
                            ' other letter keeps the address from the previous sheet.
                            If drSheet(3).ToString = "F" Then
                                strCellValue = getColumnName(drSheet(2)) & 1
                            ElseIf drSheet(3).ToString = "V" Then
                                ' & binds more loosely than -, so CInt(...) - 1 is worked out
                                ' before it is joined to the column letters.
                                strCellValue = getColumnName(drSheet(2)) & CInt(drSheet(5)) - 1
                            End If
                            Dim strval As String = varobjSheetNameF.Range(strCellValue).value
                        Catch ex As Exception
                            ' Checking carries on after a failure, and a single message covers all
                            ' failed sheets.
                            blnError = True
                        End Try
                    End If
                Next
                If blnError Then
                    MessageBox.Show("Please select Valid Excel File.", strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If
            ' The same cleanup of Excel and its COM objects runs here and in the Catch, so both
            ' paths end the same way.
            KillProcess()
            releaseObject(objWorkBook)
            releaseObject(objExcel)
            lblStatus.Text = ""
            lblStatus.Visible = False
            Return Not blnError
        Catch ex As Exception
            KillProcess()
            releaseObject(objWorkBook)
            releaseObject(objExcel)
            MessageBox.Show("Validate Excel Sheet :-" & ex.Message, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
            lblStatus.Text = ""
            lblStatus.Visible = False
            Return False
        End Try
    End Function

    ''' <summary>The template version, from cell B2 of the Instructions sheet.</summary>
    Private Function GetExcelVersion(ByVal objWorkbookObject As Object) As String
        ' A workbook without an Instructions sheet throws here, and ValidateExcelTemplate's Catch
        ' reports it.
        Dim objSheet As Object = objWorkbookObject.Sheets("Instructions")
        Dim strVersion As String = CStr(objSheet.Cells(2, 2).Value)
        releaseObject(objSheet)
        Return strVersion
    End Function
#End Region
#Region "XML to Excel and Excel to Excel"
    ''' <summary>Fills dsDll's table strTable from the rules database.</summary>
    Private Sub LoadRules(ByVal strTable As String, ByVal strSql As String)
        ' conn must already be set by ChooseForm; the adapter opens it for the fill and closes it
        ' again because it was closed beforehand.
        Dim da As New OleDbDataAdapter(strSql, conn)
        da.Fill(dsDll, strTable)
        da.Dispose()
    End Sub

    Private Sub btnBrowseXML_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseXML.Click
        BrowseFile("XML Files (*.xml)|*.xml", txtXMLFilePath, strXMLPath)
    End Sub

    Private Sub btnCreateExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateExcel.Click
        If cmbAY.Text = "" Or cmbFormNo.Text = "" Then
            MessageBox.Show("Please select the Assessment Year and the Form No. on the Create XML tab.", strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        ElseIf txtXMLFilePath.Text = "" Or strXMLPath = "" Then
            MessageBox.Show("Please select the XML file.", strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Cursor = Cursors.WaitCursor
        ' The form is chosen again from the current boxes, so conn and the template path match
        ' them even if the year changed after the form was picked.
        ChooseForm(cmbFormNo.Text, cmbAY.Text)
        ' The new workbook is the form's template, saved beside the XML under its name.
        strNewExcelPath = Path.ChangeExtension(strXMLPath, ".xls")
        ' Copy overwrites: for C:\Data\r.xml an existing C:\Data\r.xls is replaced by a fresh copy
        ' of the template.
        File.Copy(strTemplatePath, strNewExcelPath, True)
        ' Both DataSets are reset so tables and schema of an earlier run do not mix with this
        ' form's.
        dsDll.Reset()
        dsMain.Reset()
        dsMain.ReadXmlSchema(strAppPath & "\" & strSchemaName)
        ' The filed names of the verification elements are not the DataSet's, so their columns
        ' stay empty; constraints stay off, as XMLtoExcel keeps them.
        dsMain.EnforceConstraints = False
        dsMain.ReadXml(strXMLPath)
        ' The sheet list and its view are rebuilt here because the reset above emptied dsDll.
        LoadRules("Sheet Names", "Select * from [SheetNames]")
        dvSheetName = New DataView(dsDll.Tables("Sheet Names"))
        XMLtoExcel()
        ' Reset afterwards so the next task starts from empty DataSets.
        dsDll.Reset()
        dsMain.Reset()
        Cursor = Cursors.Default
        MessageBox.Show("Excel file created: " & strNewExcelPath, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub cmdBrowseOldExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseOldExcel.Click
        BrowseFile("Excel File (*.xls)|*.xls", txtOlderExcelFile, strOlderExcelPath)
    End Sub

    Private Sub cmdGetNewExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGetNewExcel.Click
        If cmbAY2.Text = "" Or cmbFormNo2.Text = "" Then
            MessageBox.Show("Please select the Assessment Year and the Form No.", strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        ElseIf txtOlderExcelFile.Text = "" Or strOlderExcelPath = "" Then
            MessageBox.Show("Please select the older Excel file.", strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Cursor = Cursors.WaitCursor
        ChooseForm(cmbFormNo2.Text, cmbAY2.Text)
        ' The new workbook is the form's template, saved beside the older one.
        strNewExcelPath = Path.Combine(Path.GetDirectoryName(strOlderExcelPath), Path.GetFileNameWithoutExtension(strOlderExcelPath) & "_" & cmbAY2.Text & ".xls")
        File.Copy(strTemplatePath, strNewExcelPath, True)
        dsDll.Reset()
        dsExcel.Reset()
        ' All three rule tables load through conn, which ChooseForm has just pointed at this
        ' form's rules database.
        LoadRules("Sheet Names", "Select * from [SheetNames]")
        LoadRules("OldSheetName", "Select * from OldSheetName")
        LoadRules("ExcelVersion", "Select * from ExcelVersion")
        ExcelToExcel()
        dsDll.Reset()
        dsExcel.Reset()
        Cursor = Cursors.Default
        MessageBox.Show("Excel file created: " & strNewExcelPath, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
#End Region
#Region "Print"
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        ' The button is off while the print tool runs, so it cannot be started a second time from
        ' here until StartPrintTool returns.
        btnPrint.Enabled = False
        StartPrintTool()
        btnPrint.Enabled = True
    End Sub

    Private Sub btnBrowsePrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowsePrint.Click
        BrowseFile("XML Files (*.xml)|*.xml", txtPrintPath, strPrintPath)
    End Sub

    Private Sub cmdSamplePDf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSamplePDf.Click
        ' The path is whatever txtSamplePDF holds; an existing file opens with its associated
        ' program.
        If File.Exists(txtSamplePDF.Text) Then
            Process.Start(txtSamplePDF.Text)
        Else
            MessageBox.Show("Could not find the sample PDF.", strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
#End Region
End Class
