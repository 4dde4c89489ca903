''' <summary>The program's start: database connection, splash and licence gate.</summary>
Public Class StartTests

    ''' <summary>Runs the program in its own process with the given switches, answering each dialog.</summary>
    Private Shared Function RunProgram(ParamArray args() As String) As String
        Dim psi As New ProcessStartInfo("mono", """" & GetType(StartTests).Assembly.Location & """ " &
                                        String.Join(" ", args.Select(Function(a) """" & a & """"))) With {
            .UseShellExecute = False, .RedirectStandardOutput = True}
        Using p = Process.Start(psi)
            Dim output = p.StandardOutput.ReadToEndAsync()
            Assert.True(p.WaitForExit(120000), "the program did not end")
            Return output.Result
        End Using
    End Function

    <Fact>
    Public Sub UnlicensedStartEndsAtTheGateWithItsLogEntry()
        Harness.ClearData()
        Dim output = RunProgram("-o", TestConnectionString)
        Assert.Contains("form_SplashScreen", output)
        Assert.Contains("Das Produkt ist nicht lizenziert und wird beendet.", output)
        Assert.Equal(1, Sql("SELECT * FROM tbl_log WHERE stext = 'No License'").Rows.Count)
    End Sub

    <Fact>
    Public Sub FailedConnectionOpensTheDatabaseSettings()
        Dim output = RunProgram("-o", "Driver={MariaDB Unicode};Server=127.0.0.1;Port=1;Database=none;User=x;Password=y;")
        Assert.Contains("Error when connecting to database.", output)
        Assert.Contains("formDBSettings", output)
    End Sub

End Class
