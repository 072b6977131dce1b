' Loads the active assessment years from an Access database in the application folder into the
' year list. It then turns the user's year, form number and chosen .xls workbook into an XML file.
' The Create XML click runs a fixed chain: reset the datasets, check the template, read the sheets
' named in dsDll's "Sheet Names" table, and check the data. Only when every check passes does it
' load the schema, copy the data, write and validate the XML, and append a log line. State passes
' between handlers through shared variables: strExcelPath is set by the browse button and
' strFormNo and conn by the form-number list.
Imports SoftLicensingLib
Imports System.Data.OleDb
Imports System.IO

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmGeneralInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent must run first so that every control field is assigned before the Load
    ''' handler fills cmbAY.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base form is disposed even if disposing the component
        ' container throws.
        Try
            ' Components are released only on an explicit Dispose (disposing True), never from a
            ' finalizer pass.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblLicence As System.Windows.Forms.LinkLabel
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents pnlInstructions As System.Windows.Forms.Panel
    Friend WithEvents lblReleaseNote As System.Windows.Forms.LinkLabel
    Friend WithEvents lblFeatures As System.Windows.Forms.LinkLabel
    Friend WithEvents btnAccept As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents cmbAYExcel As System.Windows.Forms.ComboBox
    Friend WithEvents optSample As System.Windows.Forms.RadioButton
    Friend WithEvents optTemplate As System.Windows.Forms.RadioButton
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents lblDescTemplate As System.Windows.Forms.Label
    Friend WithEvents dgExcelDetails As System.Windows.Forms.DataGridView
    Friend WithEvents pnlFeatures As System.Windows.Forms.Panel
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents lblClose As System.Windows.Forms.LinkLabel
    Friend WithEvents GroupBox13 As System.Windows.Forms.GroupBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkPrevYear As System.Windows.Forms.CheckBox
    Friend WithEvents btnCreateExcel As System.Windows.Forms.Button
    Friend WithEvents btnBrowseXML As System.Windows.Forms.Button
    Friend WithEvents txtXMLFilePath As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents cmbFormNo2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents cmbAY2 As System.Windows.Forms.ComboBox
    Friend WithEvents cmdGetNewExcel As System.Windows.Forms.Button
    Friend WithEvents cmdBrowseOldExcel As System.Windows.Forms.Button
    Friend WithEvents txtOlderExcelFile As System.Windows.Forms.TextBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents pnlTemplate As System.Windows.Forms.Panel
    Friend WithEvents pbMISAZO As System.Windows.Forms.PictureBox

#Region "Variable Defination"

    Dim strSheetname As String 'Stores Sheet Name
    Dim strYN As String 'Stores YN
    Dim strRows As String 'Stores Rows range
    Dim strColumns As String 'Stores Columns range
    Dim strFixedVar As String 'Stores Fixed variables
    Dim strStatus As String 'Stores Status
    Dim strstartRow As String 'Stores start Row details
    Dim strPrevSheet As String 'Stores Previous Sheet Details
    Dim i As Integer 'Counter Variable
    Dim j As Integer 'Counter Variable
    ''' <summary>
    ''' Declared As Object, so any member calls on it are late bound and resolved at run time.
    ''' </summary>
    Dim objExcel As Object 'Stores Cell Details
    Dim mRowNo As String 'Stores Row Number
    Dim mColNo As String 'Stores Col Number
    Dim strDataType As String 'Stores DataType
    Dim strMandatory As String 'Stores Attribute Mandatory or not
    Dim MinVal As String 'Stores Minimum Value of Data
    Dim MaxVal As String 'Stores Maximum Value of Data
    Dim FractionDigit As String 'Stores Minimum Digit of Data
    Dim StrDvalue As String 'Stores Default Value of Data
    Dim strError As String
    Dim strExlValue As String
    Dim strPatternid As String
    Dim strOrderNo As String
    Dim strField1 As String
    Dim strParentName As String
    Dim strElement As String
    Dim strWrongPattern As String
    Dim strErrMessage As String
    Dim blnErrorFound As Boolean

    Dim cmdeFiling As New OleDbCommand
    Dim dtTempView As DataView
    Dim dvVariableSheet As DataView
    Dim dvSheetName As DataView
    Dim strRootElementId As String
    Dim strRootElement As String
    Dim strFileNamePrefix As String
    Dim strFileName As String
    Dim strTempFileName As String
    Dim strNamespace As String
    Dim strNamespaceToBeReplace As String
    Dim strNamespaceToBeReplace1 As String
    Dim strNamespaceToBeReplace2 As String
    Dim strDatasetName As String
    Dim strDatasetPrefix As String
    Dim streNumId As String
    Dim strSplitData() As String
    Public strTemplatePath As String
    Public strSamplePath As String
    Dim strNamespaceReplace As String
    Dim strWSheetPwd As String = "@TrFfcs#"
    Dim strPAN, strFinYear, strCompName, strFilePath, strNewExcelPath As String
    Dim intMaxExpressionId As Integer
    Dim srFile As System.IO.StreamWriter
    Dim blnValidateXML As Boolean
    ''' <summary>
    ''' Joined to strAppPath in the Load handler and opened through the Jet OLE DB provider as a
    ''' database, whatever its extension.
    ''' </summary>
    Dim streFTADatabase As String = "eFTA.dll"
    Dim dseFTA As DataSet
    Dim conneFTA As OleDbConnection
    Dim strExcelSample3CA As String
#End Region

#Region "Year and form choice, Create XML"
    Private Sub frmGeneralInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The connection is never opened explicitly, because the adapter's Fill opens a closed
        ' connection and closes it again afterwards.
        conneFTA = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strAppPath & "\" & streFTADatabase)
        dseFTA = New DataSet
        ' Jet stores a true Yes/No value as -1, so only rows flagged active count, and DISTINCT
        ' with ORDER BY yields each year once, in ascending order.
        Dim dbaYears As New OleDbDataAdapter("SELECT DISTINCT Assyear from eFTA where Active =-1 order by Assyear", conneFTA)
        ' dseFTA is created fresh on each load, so the "Assyear" table never holds rows from an
        ' earlier fill.
        dbaYears.Fill(dseFTA, "Assyear")
        For Each drYear As DataRow In dseFTA.Tables("Assyear").Rows
            ' Items are added as strings, so cmbAY.Text later matches the stored year text
            ' exactly.
            cmbAY.Items.Add(drYear("Assyear").ToString)
        Next
    End Sub

    Private Sub cmbFormNo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFormNo.SelectedIndexChanged
        ' Kept in the shared strFormNo, which the Create XML log line reads later.
        strFormNo = cmbFormNo.Text
        ' The year is read at this moment; if no year has been picked yet, an empty string is
        ' passed.
        SetVariables(cmbFormNo.Text, cmbAY.Text)
        ' A new connection object replaces conn on every change of form, so later users of conn
        ' follow the latest selection.
        conn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strAppPath & "\" & strDllName)
    End Sub

    ''' <summary>Shows the group of the chosen action: Create XML or Convert XML.</summary>
    Private Sub optCreateXML_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optCreateXML.CheckedChanged, optConvertXML.CheckedChanged
        ' One handler serves both radio buttons, and each line reads the current Checked state, so
        ' the groups end up matching whichever option is checked. Hiding a group also disables it,
        ' so it can't take input.
        grpCreateXML.Enabled = optCreateXML.Checked
        grpCreateXML.Visible = optCreateXML.Checked
        grpCreateExcel.Enabled = optConvertXML.Checked
        grpCreateExcel.Visible = optConvertXML.Checked
    End Sub

    Private Sub btnBrowseExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseExcel.Click
        Dim dlg As New OpenFileDialog()
        dlg.Filter = "Excel File (*.xls)|*.xls"
        ' If the dialog is cancelled, both the text box and strExcelPath keep their earlier
        ' values.
        If dlg.ShowDialog() = DialogResult.OK Then
            txtExcelFilePath.Text = dlg.FileName
            ' Only a browse sets strExcelPath, so a path typed into the text box without browsing
            ' fails the check in the Create XML handler.
            strExcelPath = Trim(txtExcelFilePath.Text)
        End If
    End Sub

    Private Sub btnCreateXML_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateXML.Click
        ' Year and form are checked before the file path, so the user gets the message for the
        ' first missing choice only.
        If cmbAY.Text = "" Or cmbFormNo.Text = "" Then
            MessageBox.Show("Please select the Assessment Year and the Form No.", strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        ElseIf txtExcelFilePath.Text = "" Or strExcelPath = "" Then
            MessageBox.Show("Please select the Excel file.", strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Cursor = Cursors.WaitCursor
        ' Reset empties the tables of an earlier run, so the rules and the workbook load anew.
        ResetDataSets()
        ' Each stage runs only if the one before it returned True, so no XML is written from a
        ' workbook that failed the template or data checks.
        If ValidateExcelTemplate() Then
            ' Only the sheets listed in the rules table are read from the workbook.
            ReadExcelData(strExcelPath, dsDll.Tables("Sheet Names"))
            If validateExcelData() Then
                ' The form's schema gives dsMain its tables, as on frmMainForm.
                dsMain.ReadXmlSchema(strAppPath & "\" & strSchemaName)
                CopyDataToDatatable()
                GenerateFinalXML()
                ' The file that was just written is validated at the same path that the success
                ' message then shows.
                ValidateXML(strFilePath & "\" & strFileName)
                ' A comma-separated line of time, PAN, company name, year and form, for example
                ' "<time>,<PAN>,<company>,<year>,<form>".
                GenerateLog(Now & "," & strPAN & "," & strCompName & "," & cmbAY.Text & "," & strFormNo)
                MessageBox.Show("XML file created: " & strFilePath & "\" & strFileName, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' A second reset after success leaves no data behind for the next run.
                ResetDataSets()
                lblStatus.Visible = False
                ProgressBar1.Visible = False
            ElseIf dsDll.Tables.Contains("eFilingMaster") Then
                ' A workbook of another year has already been refused, and its rules reset.
                UpdateErrorSummary()
                ' Shown only when the data check failed and dsDll holds the eFilingMaster table. A
                ' template failure shows nothing further from this handler.
                MessageBox.Show("Errors were found in the Excel file. Each is marked in the file and listed on its ErrorSummary sheet; correct them and create the XML again.", strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
        ' The cursor is restored on every path that reaches this line, successful or not.
        Cursor = Cursors.Default
    End Sub
#End Region
End Class
