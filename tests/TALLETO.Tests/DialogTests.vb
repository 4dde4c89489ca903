''' <summary>Settings, expert, log, help, about and exit: each opened from its menu.</summary>
Public Class DialogTests

    Private Shared Sub CallPrivate(target As Object, name As String, ParamArray args() As Object)
        target.GetType.GetMethod(name, System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance).Invoke(target, args)
    End Sub

    Private Shared Sub SetParameter(name As String, value As String)
        Sql("INSERT INTO station_parameter (station, xparameter, xvalue) VALUES ('$$TALLETO', ?, ?)", name, value)
    End Sub

    ''' <summary>Changes the first row's column in the dialog's table, if it shows one, then clicks its save button.</summary>
    Private Shared Sub EditAndSave(f As Form, table As String, column As String, value As String, saveButton As String)
        Dim data = DirectCast(f.GetType.GetField("_Talleto_dataDataSet", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance).GetValue(f), System.Data.DataSet)
        If data.Tables(table).Rows.Count = 0 Then Return
        data.Tables(table).Rows(0)(column) = value
        CType(f.Controls.Find(saveButton, True)(0), Button).PerformClick()
    End Sub

    <Fact>
    Public Sub ExpertMenusShowAndSaveTheOpenDatabaseAndListAnzeigeReloadsTheGrid()
        Dim main = Program()
        ClearData()
        SetParameter("WELCOME", "x")
        Sql("DELETE FROM t4s_config WHERE xkey = 'DIALOGTEST'")
        Sql("INSERT INTO t4s_config (xkey, xvalue, rem) VALUES ('DIALOGTEST', '1', '')")
        Dim oldText = Sql("SELECT htext FROM tbl_asset_config ORDER BY pos").Rows(0)(0)
        Dim shown As New Dictionary(Of String, Integer)
        For Each name In {"formParameter", "formConfigList", "formt4sconfig"}
            Answer(name, Sub(f)
                             shown(f.GetType.Name) = CType(f.Controls.Find("DataGridView1", True)(0), DataGridView).Rows.Cast(Of DataGridViewRow).Count(Function(r) Not r.IsNewRow)
                             Select Case f.GetType.Name
                                 Case "formParameter" : EditAndSave(f, "station_parameter", "xvalue", "y", "Button1")
                                 Case "formConfigList" : EditAndSave(f, "tbl_asset_config", "htext", "Neu", "btnSave")
                                 Case Else : EditAndSave(f, "t4s_config", "xvalue", "2", "Button1")
                             End Select
                         End Sub)
        Next
        main.DataGridView1.Columns.Clear()
        ' settings.xml names another database than the one the program opened (as with -o).
        TALLETO.LocalSettings.ConnectionString = main.getDefaultMDBpath()
        Try
            main.ParameterToolStripMenuItem1.PerformClick()
            main.ListAnzeigeToolStripMenuItem.PerformClick()
            main.ConnectorToolStripMenuItem.PerformClick()
        Finally
            TALLETO.LocalSettings.ConnectionString = TestConnectionString
        End Try
        Dim newText = Sql("SELECT htext FROM tbl_asset_config ORDER BY pos").Rows(0)(0)
        Sql("UPDATE tbl_asset_config SET htext = ? WHERE htext = 'Neu'", oldText)
        Assert.Equal(1, shown("formParameter"))
        Assert.Equal(Sql("SELECT * FROM tbl_asset_config").Rows.Count, shown("formConfigList"))
        Assert.Equal(Sql("SELECT * FROM t4s_config").Rows.Count, shown("formt4sconfig"))
        Assert.Equal("y", Sql("SELECT xvalue FROM station_parameter").Rows(0)(0))
        Assert.Equal("Neu", newText)
        Assert.Equal(1, Sql("SELECT * FROM t4s_config WHERE xvalue = '2'").Rows.Count)
        Assert.NotEmpty(main.DataGridView1.Columns)
    End Sub

    <Fact>
    Public Sub SqlBefehlRunsTheStatementWhenExecSqlIsOn()
        Dim main = Program()
        ClearData()
        SetParameter("EXECSQL", "ON")
        Answer("formExecSQL", Sub(f)
                                  Dim dlg = DirectCast(f, TALLETO.formExecSQL)
                                  dlg.txtSQL.Text = "INSERT INTO scanners (scanner_name, comment) VALUES ('S1', '')"
                                  AnswerMsgBox(DialogResult.Yes)
                                  dlg.btnOK.PerformClick()
                              End Sub)
        main.SQLStatementToolStripMenuItem.PerformClick()
        Assert.Equal(1, Sql("SELECT * FROM scanners WHERE scanner_name = 'S1'").Rows.Count)
    End Sub

    <Fact>
    Public Sub HelpOpensThePageShippedWithTheProgramInTheViewer()
        Dim bin = Path.Combine(Path.GetTempPath(), "dialogtests-viewer")
        Dim opened = Path.Combine(bin, "opened")
        Directory.CreateDirectory(bin)
        File.Delete(opened)
        File.WriteAllText(Path.Combine(bin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" > " & opened & vbLf)
        Diagnostics.Process.Start("chmod", "+x " & Path.Combine(bin, "xdg-open")).WaitForExit()
        Dim oldPath = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", bin & ":" & oldPath)
        Try
            Program().HilfeToolStripMenuItem.PerformClick()
            For i = 1 To 50
                If File.Exists(opened) AndAlso File.ReadAllText(opened) <> "" Then Exit For
                Threading.Thread.Sleep(100)
            Next
        Finally
            Environment.SetEnvironmentVariable("PATH", oldPath)
        End Try
        Assert.Equal(Path.Combine(Application.StartupPath, "help", "index.html"), File.ReadAllText(opened).Trim())
        Assert.True(File.Exists(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "help", "index.html")))
    End Sub

    <Fact>
    Public Sub DatabaseSettingsOfferTheDefaultThenSaveAndReconnect()
        Dim main = Program()
        Dim oldLoad = TALLETO.My.Settings.DB_load
        main.DatabaseToolStripMenuItem.PerformClick()
        Dim dlg = Application.OpenForms.OfType(Of TALLETO.formDBSettings).Last()
        dlg.ButtonDefault.PerformClick()
        Assert.Equal(main.getDefaultMDBpath(), dlg.TextBoxConnect.Text)
        dlg.TextBoxConnect.Text = TestConnectionString
        TALLETO.LocalSettings.ConnectionString = ""
        dlg.CheckBoxLoadfromDB.Checked = Not oldLoad
        TALLETO.DataBase.Close()
        TALLETO.MainModule.ConnectionString = main.getDefaultMDBpath()
        dlg.btnOK.PerformClick()
        Dim t4sRows = -1
        Answer("formt4sconfig", Sub(f) t4sRows = CType(f.Controls.Find("DataGridView1", True)(0), DataGridView).Rows.Cast(Of DataGridViewRow).Count(Function(r) Not r.IsNewRow))
        main.ConnectorToolStripMenuItem.PerformClick()
        TALLETO.MainModule.ConnectionString = TestConnectionString
        Dim newLoad = TALLETO.My.Settings.DB_load
        TALLETO.My.Settings.DB_load = oldLoad
        TALLETO.My.Settings.Save()
        TALLETO.LocalSettings.ReadSettingsFile()
        Assert.Equal(Not oldLoad, newLoad)
        Assert.Equal(TestConnectionString, TALLETO.LocalSettings.ConnectionString)
        Assert.False(dlg.Visible)
        Assert.Equal(1, TALLETO.DataBase.Execute("SELECT 1").RecordCount)
        Assert.Equal(Sql("SELECT * FROM t4s_config").Rows.Count, t4sRows)
    End Sub

    <Fact>
    Public Sub AboutEditSavesTheCustomerAndTellsTheKeyIsNotValid()
        Dim main = Program()
        ClearData()
        main.TALLETOToolStripMenuItem.PerformClick()
        Dim splash = Application.OpenForms.OfType(Of TALLETO.form_SplashScreen).Last()
        Answer("frmCustomer", Sub(f)
                                  Dim c = DirectCast(f, TALLETO.frmCustomer)
                                  c.txtCompany.Text = "1"
                                  c.txtCompanyName.Text = "Kunde"
                                  c.txtLK.Text = "KEY-1"
                                  c.btnOK.PerformClick()
                              End Sub)
        splash.btnLicense.PerformClick()
        Dim saved = Sql("SELECT xparameter, xvalue FROM station_parameter ORDER BY xparameter").Rows.Cast(Of DataRow).Select(Function(r) r(0) & "=" & r(1)).ToArray()
        Dim licence = splash.lblLizenz.Text
        splash.Close()
        Assert.Equal({"COMPANY=1", "COMPANYNAME=Kunde", "LICENSEKEY=KEY-1"}, saved)
        Assert.Contains("KEY-1 ist nicht gültig", licence)
    End Sub

    <Fact>
    Public Sub F12WithAWrongPinOpensNoParameters()
        Program()
        StartAnswering()
        Dim splash As New TALLETO.form_SplashScreen
        splash.Show()
        CallPrivate(splash, "FormStart_KeyDown", splash, New KeyEventArgs(Keys.F12))
        Dim pin = Application.OpenForms.OfType(Of TALLETO.formCheckPIN).Last()
        pin.TextBox1.Text = "wrong"
        Dim before = Seen.Count
        pin.Button1.PerformClick()
        Dim parameterOpen = Application.OpenForms.OfType(Of TALLETO.formParameter).Any()
        pin.Close()
        splash.Close()
        Assert.Contains(Seen.Skip(before), Function(s) s.EndsWith("Falsche PIN"))
        Assert.False(parameterOpen)
    End Sub

    <Fact>
    Public Sub LogShowsEntriesAndDeletesOneLastWeeksAPeriodsAndAll()
        Dim main = Program()
        ClearData()
        For Each age In {20, 8, 0, 0}
            Sql("INSERT INTO tbl_log (sdate, styp, stext) VALUES (?, 'I', 'entry')", Date.Now.AddDays(-age))
        Next
        Dim counts As New List(Of Integer)
        Answer("FormLog", Sub(f)
                              Dim log = DirectCast(f, TALLETO.FormLog)
                              counts.Add(log.DataGridView1.Columns.Count)
                              counts.Add(log.DataGridView1.Rows.Count)
                              log.TextBoxAnzahlTage.Text = ""
                              Try
                                  log.ButtonEinträgeBestimmteZeit.PerformClick()
                                  counts.Add(log.DataGridView1.Rows.Count)
                              Catch ex As FormatException
                                  counts.Add(-1)
                              End Try
                              log.TextBoxAnzahlTage.Text = "15"
                              log.ButtonEinträgeBestimmteZeit.PerformClick()
                              counts.Add(log.DataGridView1.Rows.Count)
                              log.ButtonEinträgeLetzteWoche.PerformClick()
                              counts.Add(log.DataGridView1.Rows.Count)
                              log.DataGridView1.ClearSelection()
                              log.DataGridView1.Rows(0).Selected = True
                              log.ButtonEintraglöschen.PerformClick()
                              counts.Add(log.DataGridView1.Rows.Count)
                              log.ButtonAlleEinträgeLöschen.PerformClick()
                              counts.Add(log.DataGridView1.Rows.Count)
                              SetParameter("FULLLOG", "YES")
                              log.ButtonReload.PerformClick()
                              counts.Add(log.DataGridView1.Columns.Count)
                          End Sub)
        main.LogToolStripMenuItem.PerformClick()
        Assert.Equal({4, 4, 4, 3, 2, 1, 0, 9}, counts)
        Assert.Equal(0, Sql("SELECT * FROM tbl_log WHERE stext = 'entry'").Rows.Count)
    End Sub

    <Fact>
    Public Sub ExitSaysGoodbyeBeforeTheProgramEnds()
        Dim main = Program()
        ClearData()
        CallPrivate(main, "goodbye")
        Assert.Equal(1, Sql("SELECT * FROM tbl_log WHERE stext LIKE 'Quitting%'").Rows.Count)
    End Sub

End Class
