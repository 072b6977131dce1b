Imports System.Data.OleDb
Imports System.IO
Imports System.Security.Cryptography
Imports SoftLicensingLib
Imports SoftLicensingService

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent must run before any control field is touched; until then every
    ''' WithEvents field below is Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base form releases its handle and controls even if disposing
        ' the component list throws.
        Try
            ' When disposing is False the call comes from the finalizer, so managed components are
            ' left alone; components stays Nothing if the designer added no component that needs
            ' disposal.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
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

    ''' <summary>
    ''' Declared As Object, so every Excel call on it is late bound and resolved only at run time,
    ''' which needs Option Strict Off; a misspelled member fails when it runs rather than at compile
    ''' time.
    ''' </summary>
    Private objWorkBook As Object
    Private strSheetname As String
    Private strYN As String
    Private strRows As String
    Private strColumns As String
    Private strFixedVar As String
    Private strStatus As String
    Private strstartRow As String
    Private strPrevSheet As String
    ''' <summary>
    ''' i and j are form-level fields, not locals, so every method that loops with them shares one
    ''' counter; a method that calls another which also uses i or j will find the value changed on
    ''' return.
    ''' </summary>
    Private i As Integer
    Private j As Integer
    ''' <summary>
    ''' Late bound like objWorkBook, so no Excel interop reference is needed at compile time, but
    ''' calls fail at run time if Excel cannot be reached.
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
    ''' <summary>
    ''' Built by the field initializer, so one command object exists before the constructor body
    ''' runs and is reused by every method of the form.
    ''' </summary>
    Private cmdeFiling As OleDbCommand = New OleDbCommand
    Private dtTempView As DataView

    Private dvVariableSheet As DataView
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
    ''' Public, so other classes may read or set these paths directly.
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
    Private strNewExcelPath As String
    Private intMaxExpressionId As Integer
    ''' <summary>
    ''' Held across calls, so whoever opens srFile must close it, because Dispose above only
    ''' releases components.
    ''' </summary>
    Private srFile As StreamWriter
    Private blnValidateXML As Boolean

    Private streFTADatabase As String = "eFTA.dll"
    Private dseFTA As DataSet
    Private conneFTA As OleDbConnection
    Private strExcelSample3CA As String
    Private ValidationCondition4 As Boolean
    ''' <summary>
    ''' Boolean fields already start as False, so this initializer only makes the starting state
    ''' explicit.
    ''' </summary>
    Private Sheet18Counter As Boolean = False
End Class
