''' <summary>The SAP route with NCo off: the SAP GUI function control (CreateObject("SAP.Functions")).</summary>
Public Class SapGuiTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("SAPSTANDIN_DATA", Nothing)
    End Sub

    ''' <summary>Writes the stand-in SAP system (user TESTER, printer LP01, the given assets), points
    ''' SAPSTANDIN_DATA at it, turns NCo off and logs off; returns the file.</summary>
    Private Shared Function SapSystem(assets As String) As String
        Program()
        ClearData()
        Dim file = Path.Combine(Path.GetTempPath(), "sapguitests-" & Guid.NewGuid.ToString("N") & ".xml")
        IO.File.WriteAllText(file, "<SapSystem><User Name=""TESTER"" Password=""secret"" Client=""100"" Language=""DE"" />" &
                                   "<Printer Name=""LP01"" />" & assets & "</SapSystem>")
        Environment.SetEnvironmentVariable("SAPSTANDIN_DATA", file)
        TALLETO.LocalSettings.UseNcoEnum = TALLETO.LocalSettings.UseNcoEnumType.Nein
        TALLETO.NCoModule.SetUseNco()
        TALLETO.MainModule.server.Disconnect()
        Return file
    End Function

    Private Const Notebook As String = "<Asset COMPANYCODE=""1000"" ASSET=""000000001000"" SUBNUMBER=""0000"" DESCRIPT=""Notebook"" " &
        "INVENT_NO=""INV-1000"" QUANTITY=""1"" DATE=""2023-12-15"" NOTE=""ok"" INCLUDE_IN_LIST=""X"" COSTCENTER=""4711"" ROOM=""R101"">" &
        "<Equipment EQUNR=""000000000010000001"" SPRAS=""D"" EQKTX=""Dockingstation"" /></Asset>"

    <Fact>
    Public Sub LoginMenuLogsOnAndSavesTheLogin()
        SapSystem("")
        Sql("INSERT INTO station_parameter (station, xparameter, xvalue) VALUES ('$$TALLETO', ?, ?)", "SAVESAPLOGIN", "YES")
        AnswerMsgBox(DialogResult.Yes)
        Program().LoginToolStripMenuItem.PerformClick()
        Application.OpenForms.OfType(Of TALLETO.FormSavePassword).ToList().ForEach(Sub(f) f.Close())
        Assert.True(TALLETO.MainModule.server.IsConnected)
        Dim saved = Sql("SELECT suser, client FROM connsap")
        Assert.Equal("TESTER", saved.Rows(0)("suser"))
        Assert.Equal("100", saved.Rows(0)("client"))
        ' With the password dialog closed unsaved, the password is stored encrypted, and the silent
        ' login reads it.
        Assert.NotEqual("secret", Sql("SELECT sappassword FROM connsap").Rows(0)(0))
        TALLETO.MainModule.server.Disconnect()
        Assert.True(TALLETO.MainModule.server.Connect(True, True))
    End Sub

    <Fact>
    Public Sub ReadFromSapLoadsTheCompanysAssetsAndTheirEquipment()
        SapSystem(Notebook & "<Asset COMPANYCODE=""2000"" ASSET=""000000002000"" SUBNUMBER=""0000"" DESCRIPT=""Drucker"" />")
        Answer("FormSAPDownloadSelection", Sub(f)
                                                 DirectCast(f, TALLETO.FormSAPDownloadSelection).TextBoxCompanyCode.Text = "1000"
                                                 DirectCast(f, TALLETO.FormSAPDownloadSelection).ButtonDone.PerformClick()
                                             End Sub)
        Program().LesenToolStripMenuItem.PerformClick()
        Dim assets = Sql("SELECT ASSET, DESCRIPT, XNOTE, ROOM, XDATE FROM tbl_asset")
        Assert.Equal(1, assets.Rows.Count)
        Assert.Equal({"000000001000", "Notebook", "ok", "R101"}, {assets.Rows(0)(0), assets.Rows(0)(1), assets.Rows(0)(2), assets.Rows(0)(3)})
        Assert.Equal(New Date(2023, 12, 15), CDate(assets.Rows(0)("XDATE")).Date)
        Dim equipment = Sql("SELECT EQUIPMENT, ASSET, TEXT FROM tbl_equipment")
        Assert.Equal(1, equipment.Rows.Count)
        Assert.Equal("000000000010000001", equipment.Rows(0)("EQUIPMENT"))
        Assert.Equal("Dockingstation", CStr(equipment.Rows(0)("TEXT")).Trim())
    End Sub

    <Fact>
    Public Sub WriteResultCommitsWhatSapTookAndMarksTheRest()
        Dim file = SapSystem(Notebook)
        Sql("INSERT INTO tbl_asset (ASSET, SUBNUMBER, COMPANYCODE, XDATE, XNOTE, INCLUDE_IN_LIST, TALLETO_STATUS) VALUES (?, ?, ?, ?, ?, ?, ?), (?, ?, ?, ?, ?, ?, ?)",
            "000000001000", "0000", "1000", New Date(2024, 3, 5), "gefunden", "X", "SND",
            "000000009999", "0000", "1000", New Date(2024, 3, 5), "fehlt", "X", "SND")
        Program().SendfromTabtoSAP()
        Dim rows = Sql("SELECT ASSET, TALLETO_STATUS, SAPERROR FROM tbl_asset ORDER BY ASSET")
        Assert.Equal("DON", rows.Rows(0)("TALLETO_STATUS"))
        Assert.Equal("ERR", rows.Rows(1)("TALLETO_STATUS"))
        Assert.Contains("does not exist", CStr(rows.Rows(1)("SAPERROR")))
        Dim doc As New Xml.XmlDocument
        doc.Load(file)
        Assert.Equal("2024-03-05", doc.SelectSingleNode("//Asset/@DATE").Value)
        Assert.Equal("gefunden", doc.SelectSingleNode("//Asset/@NOTE").Value)
    End Sub

    <Fact>
    Public Sub DruckenPrintsTheMarkedAssetsLabelAndShowsSapsRefusal()
        Dim file = SapSystem(Notebook)
        Sql("INSERT INTO station_parameter (station, xparameter, xvalue) VALUES ('$$TALLETO', ?, ?)", "PRINTER", "LP01")
        Sql("INSERT INTO tbl_asset (ASSET, SUBNUMBER, COMPANYCODE, XDATE) VALUES (?, ?, ?, ?)", "000000001000", "0000", "1000", New Date(2024, 1, 1))
        Dim main = Program()
        Dim click = Sub(name As String) main.GetType.GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(main, {main, EventArgs.Empty})
        click("btnLoad_Click")
        main.DataGridView1.Rows(0).Cells("CHECKBOX").Value = True
        click("btnLabel_Click")
        Assert.EndsWith("1 Label gedruckt an LP01", Seen.Last())
        Dim spool = Path.ChangeExtension(file, Nothing) & ".spool.txt"
        Assert.Contains(vbTab & "LP01" & vbTab & "1000" & vbTab & "000000001000" & vbTab, IO.File.ReadAllText(spool))
        Sql("UPDATE station_parameter SET xvalue = ? WHERE xparameter = ?", "DRUCKER99", "PRINTER")
        click("btnLabel_Click")
        Assert.Contains(Seen, Function(s) s.EndsWith("Output device DRUCKER99 is not known"))
        Assert.EndsWith("0 Label gedruckt an DRUCKER99", Seen.Last())
    End Sub

End Class
