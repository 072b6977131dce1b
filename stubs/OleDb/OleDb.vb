' Stand-in for System.Data.OleDb, which Mono does not implement ("OleDb is not implemented").
' Compiled as source into both programs, so these types win over System.Data's. Only the members
' that the programs call are here. A Jet database file is an SQLite file, opened through
' Mono.Data.Sqlite (the password in the string is ignored); a connection whose Extended
' Properties name "Excel 8.0" reads the sheets of a saved .xls workbook through NPOI.

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Implements IDisposable

        Private objSqlite As Mono.Data.Sqlite.SqliteConnection

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public Property ConnectionString As String

        ''' <summary>The file named by Data Source, with "\" turned into "/".</summary>
        Public ReadOnly Property DataSource As String
            Get
                Dim m As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(ConnectionString, "data\s+source\s*=\s*'?([^;']*)'?", Text.RegularExpressions.RegexOptions.IgnoreCase)
                Return m.Groups(1).Value.Trim().Replace("\", "/")
            End Get
        End Property

        Public ReadOnly Property IsExcel As Boolean
            Get
                Return ConnectionString.IndexOf("Excel 8.0", StringComparison.OrdinalIgnoreCase) >= 0
            End Get
        End Property

        Public ReadOnly Property State As ConnectionState
            Get
                Return If(objSqlite Is Nothing, ConnectionState.Closed, objSqlite.State)
            End Get
        End Property

        Friend ReadOnly Property Sqlite As Mono.Data.Sqlite.SqliteConnection
            Get
                If objSqlite Is Nothing Then
                    objSqlite = New Mono.Data.Sqlite.SqliteConnection("Data Source=" & DataSource & ";FailIfMissing=True")
                End If
                Return objSqlite
            End Get
        End Property

        ''' <summary>
        ''' A second Open on a Jet connection does nothing here, whereas the real
        ''' OleDbConnection.Open throws InvalidOperationException when the connection is already
        ''' open. For an Excel connection nothing is opened, so State stays Closed, unlike the real
        ''' class. Commands run on that connection therefore throw, and only a data adapter's Fill
        ''' can read the sheet.
        ''' </summary>
        Public Sub Open()
            If Not IO.File.Exists(DataSource) Then
                Throw New OleDbException("Could not find file '" & DataSource & "'.")
            End If
            If IsExcel Then
                objSqlite = Nothing
            ElseIf Sqlite.State <> ConnectionState.Open Then
                Sqlite.Open()
            End If
        End Sub

        Public Sub Close()
            If objSqlite IsNot Nothing Then objSqlite.Close()
        End Sub

        Public Function CreateCommand() As OleDbCommand
            Return New OleDbCommand("", Me)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            If objSqlite IsNot Nothing Then objSqlite.Dispose()
            objSqlite = Nothing
        End Sub
    End Class

    Public Class OleDbException
        Inherits Exception

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class OleDbParameter
        Public Property ParameterName As String
        Public Property Value As Object
    End Class

    Public Class OleDbParameterCollection
        Inherits Collections.ObjectModel.Collection(Of OleDbParameter)

        Public Function AddWithValue(ByVal parameterName As String, ByVal value As Object) As OleDbParameter
            Dim p As New OleDbParameter With {.ParameterName = parameterName, .Value = value}
            Add(p)
            Return p
        End Function
    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Public Sub New()
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            CommandText = cmdText
            Me.Connection = connection
        End Sub

        Public Property CommandText As String
        Public Property Connection As OleDbConnection
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        ''' <summary>The SQLite command; ? parameters bind by position, as OleDb's do.</summary>
        Friend Function ToSqlite() As Mono.Data.Sqlite.SqliteCommand
            Dim cmd As New Mono.Data.Sqlite.SqliteCommand(CommandText, Connection.Sqlite)
            For Each p As OleDbParameter In Parameters
                cmd.Parameters.Add(New Mono.Data.Sqlite.SqliteParameter With {.Value = If(p.Value, DBNull.Value)})
            Next
            Return cmd
        End Function

        Private Function Run(Of T)(ByVal work As Func(Of Mono.Data.Sqlite.SqliteCommand, T)) As T
            If Connection Is Nothing OrElse Connection.State <> ConnectionState.Open Then
                Throw New InvalidOperationException("ExecuteNonQuery requires an open and available Connection.")
            End If
            Using cmd As Mono.Data.Sqlite.SqliteCommand = ToSqlite()
                Return work(cmd)
            End Using
        End Function

        Public Function ExecuteNonQuery() As Integer
            Return Run(Function(cmd) cmd.ExecuteNonQuery())
        End Function

        Public Function ExecuteScalar() As Object
            Return Run(Function(cmd) cmd.ExecuteScalar())
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Return Run(Function(cmd)
                           Dim dt As New DataTable
                           Using r As Mono.Data.Sqlite.SqliteDataReader = cmd.ExecuteReader()
                               dt.Load(r)
                           End Using
                           Return New OleDbDataReader(dt)
                       End Function)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>Reads the rows that the command gave, one at a time.</summary>
    Public Class OleDbDataReader
        Private ReadOnly dtRows As DataTable
        Private intRow As Integer = -1

        Friend Sub New(ByVal rows As DataTable)
            dtRows = rows
        End Sub

        Public ReadOnly Property HasRows As Boolean
            Get
                Return dtRows.Rows.Count > 0
            End Get
        End Property

        Public Function Read() As Boolean
            intRow += 1
            Return intRow < dtRows.Rows.Count
        End Function

        ''' <summary>
        ''' Reading a column before the first Read, or after Read has returned False, fails here
        ''' with an index error from the DataTable, where the real reader throws
        ''' InvalidOperationException.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return dtRows.Rows(intRow)(name)
            End Get
        End Property

        ''' <summary>
        ''' Close does nothing here, because ExecuteReader has already copied every row into a
        ''' DataTable and disposed the SQLite reader before this object was returned.
        ''' </summary>
        Public Sub Close()
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Implements IDisposable

        Private ReadOnly cmdSelect As OleDbCommand

        Public Sub New(ByVal selectCommand As OleDbCommand)
            cmdSelect = selectCommand
        End Sub

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            cmdSelect = New OleDbCommand(selectCommandText, selectConnection)
        End Sub

        Public ReadOnly Property SelectCommand As OleDbCommand
            Get
                Return cmdSelect
            End Get
        End Property

        ''' <summary>Adds the rows to the table of that name, as OleDb's Fill does.</summary>
        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            If cmdSelect.Connection.IsExcel Then
                Return FillFromSheet(dataSet, srcTable)
            End If
            Using cmd As Mono.Data.Sqlite.SqliteCommand = cmdSelect.ToSqlite()
                Using adp As New Mono.Data.Sqlite.SqliteDataAdapter(cmd)
                    Return adp.Fill(dataSet, srcTable)
                End Using
            End Using
        End Function

        ''' <summary>
        ''' SELECT * FROM [Sheet$] or [Sheet$A1:CZ]: column names from sheet row 1 (F1, F2... where
        ''' blank), rows from sheet row 2 to the last used one, every value as text (IMEX=1).
        ''' </summary>
        Private Function FillFromSheet(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            Dim m As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(cmdSelect.CommandText, "\[(.+?)\$(?:A1:([A-Z]+))?\]", Text.RegularExpressions.RegexOptions.IgnoreCase)
            Dim intMaxCols As Integer = Integer.MaxValue
            If m.Groups(2).Success Then intMaxCols = NPOI.SS.Util.CellReference.ConvertColStringToIndex(m.Groups(2).Value) + 1
            Dim wb As NPOI.SS.UserModel.IWorkbook
            Using fs As New IO.FileStream(cmdSelect.Connection.DataSource, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                wb = NPOI.SS.UserModel.WorkbookFactory.Create(fs)
            End Using
            Dim sheet As NPOI.SS.UserModel.ISheet = wb.GetSheet(m.Groups(1).Value)
            If sheet Is Nothing Then
                Throw New OleDbException("The Microsoft Jet database engine could not find the object '" & m.Groups(1).Value & "$'.")
            End If
            Dim intCols As Integer = 0
            For r As Integer = 0 To sheet.LastRowNum
                If sheet.GetRow(r) IsNot Nothing Then intCols = Math.Max(intCols, CInt(sheet.GetRow(r).LastCellNum))
            Next
            intCols = Math.Min(intCols, intMaxCols)
            Dim dt As DataTable = If(dataSet.Tables.Contains(srcTable), dataSet.Tables(srcTable), dataSet.Tables.Add(srcTable))
            Dim names As New List(Of String)
            Dim header As NPOI.SS.UserModel.IRow = sheet.GetRow(0)
            For c As Integer = 0 To intCols - 1
                Dim strName As String = If(header Is Nothing, "", CellText(header.GetCell(c)))
                If strName = "" OrElse names.Contains(strName) Then strName = "F" & (c + 1)
                names.Add(strName)
                If Not dt.Columns.Contains(strName) Then dt.Columns.Add(strName, GetType(String))
            Next
            Dim intAdded As Integer = 0
            For r As Integer = 1 To sheet.LastRowNum
                Dim row As NPOI.SS.UserModel.IRow = sheet.GetRow(r)
                Dim dr As DataRow = dt.NewRow()
                For c As Integer = 0 To intCols - 1
                    Dim strValue As String = If(row Is Nothing, "", CellText(row.GetCell(c)))
                    If strValue <> "" Then dr(names(c)) = strValue
                Next
                dt.Rows.Add(dr)
                intAdded += 1
            Next
            Return intAdded
        End Function

        Private Shared Function CellText(ByVal cell As NPOI.SS.UserModel.ICell) As String
            If cell Is Nothing Then Return ""
            Dim type As NPOI.SS.UserModel.CellType = If(cell.CellType = NPOI.SS.UserModel.CellType.Formula, cell.CachedFormulaResultType, cell.CellType)
            Select Case type
                Case NPOI.SS.UserModel.CellType.Numeric
                    If NPOI.SS.UserModel.DateUtil.IsCellDateFormatted(cell) Then Return cell.DateCellValue.Value.ToString("d")
                    Return cell.NumericCellValue.ToString(Globalization.CultureInfo.CurrentCulture)
                Case NPOI.SS.UserModel.CellType.String
                    Return cell.StringCellValue
                Case NPOI.SS.UserModel.CellType.Boolean
                    Return If(cell.BooleanCellValue, "TRUE", "FALSE")
                Case Else
                    Return ""
            End Select
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
