Imports System.ServiceModel

''' <summary>
''' The scanner web service as the program hosts it (form_main.startSOAP), called by a SOAP client.
''' </summary>
Public Class WebServiceTests

    Private Shared client As TALLETO.IDataService

    ''' <summary>Starts the program's web service once on a free loopback port; returns a client of it.</summary>
    Private Shared Function Service() As TALLETO.IDataService
        If client Is Nothing Then
            Dim main = Program()
            Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
            listener.Start()
            TALLETO.My.Settings.IPADDRESS = "http://127.0.0.1:" & CType(listener.LocalEndpoint, Net.IPEndPoint).Port & "/DataService"
            listener.Stop()
            StartAnswering()
            main.startSOAP()
            Assert.EndsWith("Started SOAP server", Seen.Last())
            client = New ChannelFactory(Of TALLETO.IDataService)(New BasicHttpBinding(), TALLETO.My.Settings.IPADDRESS).CreateChannel()
        End If
        ' Mono's SOAP client may post its reply to this thread's WinForms context, which the waiting
        ' call blocks: the call then times out.
        Threading.SynchronizationContext.SetSynchronizationContext(Nothing)
        Return client
    End Function

    ''' <summary>Asset 1000 / 000000001000 / 0000 in run "Lauf 1" of scanner MDE1; returns the run's ID.</summary>
    Private Shared Function AssetInRun() As Integer
        ClearData()
        Sql("INSERT INTO tbl_asset (ASSET, SUBNUMBER, COMPANYCODE, DESCRIPT, QUANTITY, XDATE, COSTCENTER, ASSETCLASS, SCANNER_NAME) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?)",
            "000000001000", "0000", "1000", "Notebook", 1, New Date(2020, 1, 1), "4711", "00003100", "MDE1")
        Sql("INSERT INTO scanners (scanner_name, comment) VALUES (?, ?)", "MDE1", "")
        Sql("INSERT INTO inventory_run (inventory_run_name, comment, finished) VALUES (?, ?, ?)", "Lauf 1", "", 0)
        Dim run = CInt(Sql("SELECT ID FROM inventory_run").Rows(0)(0))
        Sql("INSERT INTO inventory_run_assets (inventory_run_id, asset_id) SELECT ?, ID FROM tbl_asset", run)
        Sql("INSERT INTO inventory_run_assignment (inventory_run_id, scanner_id) SELECT ?, ID FROM scanners", run)
        Return run
    End Function

    Private Shared Function Scan(ParamArray pairs() As String) As String()
        Dim xs As New Xml.Serialization.XmlSerializer(GetType(SelfHostedWcf.ScanResultsHashtable))
        Return Enumerable.Range(0, pairs.Length \ 2).Select(
            Function(i)
                Dim w As New StringWriter
                xs.Serialize(w, New SelfHostedWcf.ScanResultsHashtable With {.Key = pairs(2 * i), .Value = pairs(2 * i + 1)})
                Return w.ToString()
            End Function).ToArray()
    End Function

    <Fact>
    Public Sub RegisterScanner_StoresTheScanner()
        ClearData()
        Assert.Equal("1", Service().RegisterScanner("MDE1"))
        Assert.Equal("1", Service().IsScannerRegistered("MDE1"))
        Assert.Equal(1, Sql("SELECT ID FROM scanners WHERE scanner_name = ?", "MDE1").Rows.Count)
    End Sub

    <Fact>
    Public Sub UnregisteredScanner_GetsNoRuns()
        AssetInRun()
        Assert.Equal("0", Service().IsScannerRegistered("MDE9"))
        Assert.Empty(Service().GetRunList("MDE9"))
    End Sub

    <Fact>
    Public Sub FieldsAndParameters_ComeFromTheDatabase()
        ClearData()
        Sql("INSERT INTO station_parameter (station, xparameter, xvalue) VALUES (?, ?, ?), (?, ?, ?)", "MDE1", "PRINTER", "LP01", "$$TALLETO", "PRINTER", "LP02")
        Dim fields = Function(where As String) Sql("SELECT field FROM tbl_asset_config WHERE " & where & " ORDER BY pos").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToArray()
        Assert.Equal(fields("readonly = 1"), Service().GetReadOnlyFields())
        Assert.Equal(fields("displayonscanner = 1"), Service().GetDisplayedFields())
        Assert.Equal(fields("1 = 1").Length, Service().GetFieldNames().Count)
        Assert.Equal("LP01", Service().GetXvalue("MDE1", "PRINTER"))
        Assert.Equal("LP02", Service().Readparameter("MDE2", "PRINTER"))
        Assert.Equal("LP01", Service().Information("PRINTER", "MDE1"))
        ' The service's database is used whatever connection string the client sends.
        Assert.Equal("LP01", Service().Information("PRINTER", "MDE1", "", "Driver={None}"))
        ' A Long binds as text; execute_Query2's rows stay readable after its connection closes.
        Assert.Equal("LP01", SelfHostedWcf.DBLayer.LookUpQueryPH("SELECT xvalue FROM station_parameter WHERE station = ? AND LENGTH(xparameter) = ?", New Object() {"MDE1", 7L}))
        Assert.Equal(2, SelfHostedWcf.DBLayer.execute_Query2("SELECT * FROM station_parameter").RecordCount)
        ' A DEBUGLEVEL without value counts as 0.
        Sql("INSERT INTO t4s_config (xkey, xvalue) VALUES (?, NULL)", "DEBUGLEVEL")
        Try
            Assert.NotNull(New TALLETO.DataService())
        Finally
            Sql("DELETE FROM t4s_config WHERE xkey = ?", "DEBUGLEVEL")
        End Try
    End Sub

    <Fact>
    Public Sub RunsAndEquipment_ComeFromTheDatabase()
        Dim run = AssetInRun()
        Sql("INSERT INTO tbl_equipment (EQUIPMENT, COMPANYCODE, ASSET, SUBNUMBER, XDATE) VALUES (?, ?, ?, ?, ?)", "10000001", "1000", "000000001000", "0000", New Date(2020, 1, 1))
        Assert.Equal("Lauf 1", Service().GetRunList("MDE1").Single().Name)
        Assert.Equal(1, Service().GetRunInfo(run).EntryCount)
        Dim entry = Service().GetRunEntryEquipment(run, 0)
        Assert.Equal({"ASSET", "EQUIPMENT"}, entry.Select(Function(h) CStr(h("TYPE"))))
        Assert.Equal("10000001", entry(1)("DESCRIPT"))
        Assert.Equal("SCN", Sql("SELECT TALLETO_STATUS FROM tbl_asset").Rows(0)(0))
        Assert.Equal({"10000001"}, Service().getEquipmentList("000000001000", "0000", "1000"))
    End Sub

    <Fact>
    Public Sub SetRunEntry2_StoresTheScan_AndFinishesTheRun()
        Dim run = AssetInRun()
        Sql("UPDATE tbl_asset SET TALLETO_STATUS = ?", "SCN")
        Assert.Equal("1", Service().checkRunFinished(run))
        Assert.Equal(0, CInt(Sql("SELECT finished FROM inventory_run").Rows(0)(0)))
        Dim today = Date.Today.ToString("dd.MM.yyyy", Globalization.CultureInfo.InvariantCulture)
        Assert.Equal("1", Service().SetRunEntry2(-1, Scan("TYPE", "ASSET", "ASSET", "000000001000", "SUBNUMBER", "0000", "COMPANYCODE", "1000",
                                                         "SCANNER_STATUS", "S", "TALLETO_STATUS", "SCN", "ROOM", "R2", "XDATE", today)))
        Assert.Equal("1", Service().SetRunEntry2(-1, Scan("TYPE", "EQUIPMENT", "ASSET", "000000001000", "SUBNUMBER", "0000", "COMPANYCODE", "1000",
                                                         "DESCRIPT", "10000009", "DESCRIPT2", "Monitor", "SCANNER_STATUS", "S", "TALLETO_STATUS", "SCN", "XDATE", today,
                                                         "SCANNER_NAME", "MDE1", "LATITUDE", "", "LONGITUDE", "", "ALTITUDE", "")))
        Dim asset = Sql("SELECT TALLETO_STATUS, ROOM FROM tbl_asset").Rows(0)
        Assert.Equal({"OK", "R2"}, {asset(0), asset(1)})
        Assert.Equal("OK", Sql("SELECT TALLETO_STATUS FROM tbl_equipment WHERE EQUIPMENT = ?", "10000009".PadRight(18)).Rows(0)(0))
        Assert.Equal("1", Service().checkRunFinished(run))
        Assert.Equal(1, CInt(Sql("SELECT finished FROM inventory_run").Rows(0)(0)))
        ' An asset not yet in tbl_asset, sent without DESCRIPT2 and position, is added.
        Assert.Equal("1", Service().SetRunEntry2(-1, Scan("TYPE", "ASSET", "ASSET", "000000002000", "SUBNUMBER", "0000", "COMPANYCODE", "1000",
                                                         "DESCRIPT", "Neu", "QUANTITY", "1", "SCANNER_STATUS", "S", "TALLETO_STATUS", "NEW", "XDATE", today, "SCANNER_NAME", "MDE1")))
        Assert.Equal("Neu", Sql("SELECT DESCRIPT FROM tbl_asset WHERE ASSET = ?", "000000002000").Rows(0)(0))
        ' A scanner date format with a two-digit year gives years of this century.
        Dim scanner As New SelfHostedWcf.DataService
        scanner.ParseDate(today)
        scanner.ChangeDateFormat("dd.MM.yy")
        Assert.Equal(New Date(2024, 3, 15), scanner.ParseDate("15.03.24"))
    End Sub

    <Fact>
    Public Sub Print_ReachesTheSapStandIn_ByNCoAndByTheControl_WithThePasswordSavedEitherWay()
        AssetInRun()
        Dim sap = Path.Combine(Path.GetTempPath(), "h8-sap-" & Guid.NewGuid().ToString("N") & ".xml")
        File.WriteAllText(sap, "<SapSystem><User Name=""TESTER"" Password=""secret"" Client=""100"" /><Printer Name=""LP01"" />" &
                               "<Asset COMPANYCODE=""1000"" ASSET=""000000001000"" SUBNUMBER=""0000"" DESCRIPT=""Notebook"" /></SapSystem>")
        Sql("INSERT INTO connsap (client, applicationserver, sysnum, lang, suser, sappassword, pc) VALUES (?, ?, ?, ?, ?, ?, ?)",
            "100", sap, "00", "DE", "TESTER", "", 0)
        Sql("INSERT INTO station_parameter (station, xparameter, xvalue) VALUES (?, ?, ?), (?, ?, ?)", "$$TALLETO", "PRINTER", "LP01", "$$TALLETO", "USENCO", "YES")
        Dim id = CInt(Sql("SELECT ID FROM tbl_asset").Rows(0)(0))
        For Each pcKey In {False, True}
            ' The password is saved as the program saves it: FormSavePassword, "PC-spezifisch" as given.
            Dim savePassword As New TALLETO.FormSavePassword
            savePassword.Show()
            savePassword.TextBoxPasswort.Text = "secret"
            savePassword.CheckBoxPcVerschlüsselung.Checked = pcKey
            savePassword.ButtonSpeichern.PerformClick()
            Sql("UPDATE station_parameter SET xvalue = ? WHERE xparameter = ?", "YES", "USENCO")
            Assert.Equal("1", Service().Print(id))
            Sql("UPDATE station_parameter SET xvalue = ? WHERE xparameter = ?", "NO", "USENCO")
            Assert.Equal("1", Service().PrintList(New List(Of Integer) From {id}))
            Assert.Equal("1", Service().PrintbyAsset("1000", "000000001000", "0000", "MDE1"))
        Next
        Dim labels = File.ReadAllLines(Path.ChangeExtension(sap, ".spool.txt"))
        Assert.Equal(6, labels.Count(Function(l) l.Contains(vbTab & "LP01" & vbTab & "1000" & vbTab & "000000001000" & vbTab & "0000")))
        Sql("UPDATE station_parameter SET xvalue = ? WHERE xparameter = ?", "DRUCKER99", "PRINTER")
        Assert.Equal("0", Service().PrintList(New List(Of Integer) From {id}))
    End Sub

    <Fact>
    Public Sub WriteDataAndReadData_UseThePartnerBuffer()
        ClearData()
        Sql("DELETE FROM t4spburtype")
        Sql("DELETE FROM t4spbustr")
        Sql("INSERT INTO t4spburtype (stype, actiontype, ssystem) VALUES (?, ?, ?)", "ZS", "TABLESYNC", TestConnectionString)
        Sql("INSERT INTO t4spbustr (stype, pos, idoc_seg, seg_field, length) VALUES (?, ?, ?, ?, ?), (?, ?, ?, ?, ?), (?, ?, ?, ?, ?)",
            "ZS", 1, "station_parameter", "station", 4, "ZS", 2, "station_parameter", "xparameter", 6, "ZS", 3, "station_parameter", "xvalue", 3)
        Dim written = Service().WriteData("P1", {New SelfHostedWcf.Record With {.stype = "ZS", .sstatus = "I", .sstring = "MDE1PARAM1ABC", .sdatetime = "20240101120000"}})
        Assert.Equal("SUCCESS", written.Values.Single())
        Assert.Equal("ABC", Sql("SELECT xvalue FROM station_parameter WHERE station = ? AND xparameter = ?", "MDE1", "PARAM1").Rows(0)(0))
        Assert.Equal("D", Sql("SELECT sstatus FROM t4spbuffer WHERE sstation = ?", "P1").Rows(0)(0))

        Sql("INSERT INTO t4spbuffer (stype, sstatus, sstring, sdatetime, sstation) VALUES (?, ?, ?, ?, ?)", "ZS", "I", "hello", "20240101120000", "P2")
        Assert.Equal("hello", Service().ReadData("P2").Single().sstring)
        Assert.Equal("D", Sql("SELECT sstatus FROM t4spbuffer WHERE sstation = ?", "P2").Rows(0)(0))
        ' The service's own ReadData reads the registry's database.
        Sql("INSERT INTO t4spbuffer (stype, sstatus, sstring, sdatetime, sstation) VALUES (?, ?, ?, ?, ?)", "ZS", "I", "later", "20240101120000", "P4")
        Assert.Equal("later", New SelfHostedWcf.DataService().ReadData("P4").Single().sstring)

        ' A record whose TABLESYNC fails is not stored when a later record of the list is.
        Sql("INSERT INTO t4spburtype (stype, actiontype, ssystem) VALUES (?, ?, ?)", "ZF", "TABLESYNC", "Driver={None}")
        Dim both = Service().WriteData("P3", {New SelfHostedWcf.Record With {.stype = "ZF", .sstatus = "I", .sstring = "MDE1PARAM2DEF", .sdatetime = "20240101120000"},
                                              New SelfHostedWcf.Record With {.stype = "ZS", .sstatus = "I", .sstring = "MDE1PARAM3GHI", .sdatetime = "20240101120000"}})
        Assert.Equal({"ERROR TRIGGER", "SUCCESS"}, both.Values.OrderBy(Function(v) v))
        Assert.Equal("ZS", Sql("SELECT stype FROM t4spbuffer WHERE sstation = ?", "P3").Rows.Cast(Of DataRow).Single()(0))
    End Sub

End Class
