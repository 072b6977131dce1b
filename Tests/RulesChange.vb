''' <summary>Changes the 29B rules database for one test and puts the original back afterwards.</summary>
Friend NotInheritable Class RulesChange
    Implements IDisposable

    Private ReadOnly strDatabase As String = Path.Combine(ProgramFolder, "eFTA29B1617.dll")
    Private ReadOnly strBackup As String = strDatabase & ".bak"

    ''' <summary>
    ''' The backup overwrites any earlier one and is taken before the first statement runs, so
    ''' Dispose puts back the database as it stood when this test began.
    ''' </summary>
    Public Sub New(ByVal ParamArray statements() As String)
        File.Copy(strDatabase, strBackup, True)
        Using cn As New SqliteConnection("Data Source=" & strDatabase)
            cn.Open()
            ' The statements run in order on one connection, and each commits on its own.
            For Each strSql As String In statements
                Using cmd As New SqliteCommand(strSql, cn)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Copy(strBackup, strDatabase, True)
        File.Delete(strBackup)
    End Sub
End Class
