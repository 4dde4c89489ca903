Imports TALLETO.MainModule

''' <summary>The database path that the jobs rest on: DBexecute, parameters and the log.</summary>
Public Class DatabaseTests

    Public Sub New()
        Program()
        ClearData()
    End Sub

    <Fact>
    Public Sub DBexecuteBindsParametersByPositionAndSwallowsErrors()
        DBexecute("INSERT INTO scanners (scanner_name, comment) VALUES (?, ?)", "S1", "")
        Dim rs = DBexecute("SELECT comment FROM scanners WHERE scanner_name = ?", "S1")
        Assert.Equal(1, rs.RecordCount)
        Assert.Equal(" ", rs.Fields("comment").Value)
        Seen.Clear()
        DBexecute("SELECT * FROM no_such_table")
        Assert.Contains(Seen, Function(d) d.Contains("no_such_table"))
    End Sub

    <Fact>
    Public Sub ParametersPreferTheUsersStationOverTheGlobalOne()
        Assert.Equal("", ReadParameter("DATEFORMAT"))
        Assert.True(WriteParameter("DATEFORMAT", "yyyy-MM-dd"))
        Assert.Equal("yyyy-MM-dd", ReadParameter("DATEFORMAT"))
        Assert.True(WriteParameter("DATEFORMAT", "yyyy.MM.dd"))
        WriteParameter("$$$" & Environment.UserName, "DATEFORMAT", "dd.MM.yyyy")
        Assert.Equal("dd.MM.yyyy", ReadParameter("DATEFORMAT"))
        Assert.False(WriteParameter("PRINTER", Nothing))
        WriteParameter("PRINTER", "")
        Assert.Equal(" ", ReadParameter("PRINTER"))
    End Sub

    <Fact>
    Public Sub LogEntryWritesTheFullLogOnlyWithFullLog()
        LogEntry("short", LogTypes.LogTypWarning)
        WriteParameter("FULLLOG", "YES")
        LogEntry("full", LogTypes.LogTypeError, "obj")
        Dim rows = Sql("SELECT stext, styp, suser, sobject FROM tbl_log ORDER BY id")
        Assert.Equal({"short", "full"}, rows.Rows.Cast(Of DataRow).Select(Function(r) r("stext").ToString).ToArray())
        Assert.Equal("W", rows.Rows(0)("styp"))
        Assert.True(IsDBNull(rows.Rows(0)("suser")))
        Assert.Equal(Environment.UserName, rows.Rows(1)("suser"))
        Assert.Equal("obj", rows.Rows(1)("sobject"))
    End Sub

    <Fact>
    Public Sub LoggingWhileTheDatabaseIsDownReportsAndReturns()
        DataBase.Close()
        ' Reopens the database if logging is still going on after five seconds.
        Dim reopen As New Timer With {.Interval = 5000}
        AddHandler reopen.Tick, Sub()
                                    reopen.Stop()
                                    DataBase.Open(TALLETO.MainModule.ConnectionString)
                                End Sub
        Dim before = Seen.Count
        reopen.Start()
        Try
            LogEntry("down")
        Finally
            If reopen.Enabled Then reopen.Stop() : DataBase.Open(TALLETO.MainModule.ConnectionString)
        End Try
        Assert.InRange(Seen.Count - before, 1, 5)
    End Sub

End Class
