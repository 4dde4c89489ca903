''' <summary>The SAP jobs on the NCo route, against the stand-in SAP system in a file each test writes.</summary>
Public Class SapNcoTests
    Implements IDisposable

    Private ReadOnly data As String = Path.Combine(Path.GetTempPath(), "sapnco-" & Guid.NewGuid().ToString("N") & ".xml")
    Private ReadOnly main As TALLETO.form_main = Program()
    Private ReadOnly oldMode As Integer = TALLETO.LocalSettings.UseNcoEnum

    Public Sub New()
        ClearData()
        TALLETO.LocalSettings.UseNcoEnum = TALLETO.LocalSettings.UseNcoEnumType.AlwayseUse
        TALLETO.NCoModule.SetUseNco()
        TALLETO.NCoModule.NCoDestConnected = False
        Environment.SetEnvironmentVariable("SAPSTANDIN_DATA", data)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        TALLETO.LocalSettings.UseNcoEnum = oldMode
        TALLETO.NCoModule.SetUseNco()
        Environment.SetEnvironmentVariable("SAPSTANDIN_DATA", Nothing)
        ' Disposed here: Mono's finalizer fails on a dialog form left with an owner, ending the run.
        TALLETO.My.MyProject.Forms.FormSAPNcoLogin = Nothing
        TALLETO.My.MyProject.Forms.FormSavePassword = Nothing
        TALLETO.My.MyProject.Forms.FormSAPDownloadSelection = Nothing
    End Sub

    ''' <summary>Writes the stand-in system: user TESTER / secret in client 100, printer LP01, and the given elements.</summary>
    Private Sub StandIn(body As String)
        File.WriteAllText(data, "<SapSystem><User Name=""TESTER"" Password=""secret"" Client=""100"" /><Printer Name=""LP01"" />" & body & "</SapSystem>")
    End Sub

    Private Shared Function Asset(number As String, Optional inner As String = "") As String
        Return "<Asset COMPANYCODE=""1000"" ASSET=""" & number & """ SUBNUMBER=""0000"" QUANTITY=""1"" DESCRIPT=""SAP " & number & """ DATE=""2024-01-02"" NOTE="""" ROOM=""R1"">" & inner & "</Asset>"
    End Function

    ''' <summary>Menu SAP > Login with the given password, answering the logon dialog (and, with save, the password dialog).</summary>
    Private Sub Login(password As String, Optional save As Boolean = False, Optional pcKey As Boolean = False)
        Answer("FormSAPNcoLogin", Sub(f)
                                      Dim l = DirectCast(f, TALLETO.FormSAPNcoLogin)
                                      l.TextBoxHost.Text = "sap.example" : l.TextBoxSysnum.Text = "00" : l.TextBoxMandant.Text = "100"
                                      l.TextBoxBenutzer.Text = "TESTER" : l.TextBoxPasswort.Text = password : l.TextBoxSprache.Text = "DE"
                                      l.CheckBoxSave.Checked = save
                                      l.ButtonOK.PerformClick()
                                  End Sub)
        If save Then Answer("FormSavePassword", Sub(f)
                                                    Dim s = DirectCast(f, TALLETO.FormSavePassword)
                                                    s.TextBoxPasswort.Text = password
                                                    s.CheckBoxPcVerschlüsselung.Checked = pcKey
                                                    s.ButtonSpeichern.PerformClick()
                                                End Sub)
        main.LoginToolStripMenuItem.PerformClick()
    End Sub

    ''' <summary>Loads the grid from the database and marks the rows of the given assets.</summary>
    Private Sub LoadAndMark(ParamArray assets() As String)
        main.GetType.GetMethod("ClearandReadFromDB", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(main, Nothing)
        For Each r As DataGridViewRow In main.DataGridView1.Rows
            r.Cells("CHECKBOX").Value = assets.Contains(CStr(r.Cells("ASSET").Value))
        Next
    End Sub

    Private Sub AddAsset(number As String)
        Sql("INSERT INTO tbl_asset (ASSET, SUBNUMBER, COMPANYCODE, DESCRIPT, XDATE, XNOTE, TALLETO_STATUS) VALUES (?, '0000', '1000', 'alt', ?, 'gefunden', 'OK')", number, New Date(2024, 5, 6))
    End Sub

    <Fact>
    Public Sub LoginSavesWhatTheSilentLoginReads()
        StandIn("")
        Login("secret", save:=True, pcKey:=True)
        Dim row = Sql("SELECT applicationserver FROM connsap").Rows
        Assert.Equal(1, row.Count)
        Assert.Equal("sap.example", row(0)("applicationserver"))
        TALLETO.NCoModule.NCoDestConnected = False
        Assert.True(TALLETO.NCoModule.CreateNCoDest(True))
        ' Saving the same login again leaves the other stored connections as they are.
        Sql("INSERT INTO connsap (applicationserver, lang, sysnum, suser, client) VALUES (?, ?, ?, ?, ?)", "other.example", "EN", "01", "OTHER", "200")
        Login("secret", save:=True)
        Assert.Equal({"other.example", "sap.example"}, Sql("SELECT applicationserver FROM connsap ORDER BY applicationserver").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
    End Sub

    <Fact>
    Public Sub WrongPasswordIsRefused()
        StandIn("")
        Login("falsch")
        Assert.Contains(Seen, Function(s) s.Contains("Verbinden Fehlgeschlagen"))
        Assert.Single(Sql("SELECT * FROM tbl_log WHERE stext LIKE '%Failed%'").Rows)
    End Sub

    <Fact>
    Public Sub SettingsStoreCompanyCodeInvKzAndNcoMode()
        Dim oldCode = TALLETO.My.Settings.COMPANYCODE, oldInvKz = TALLETO.My.Settings.INVKZ
        TALLETO.LocalSettings.UseNcoEnum = TALLETO.LocalSettings.UseNcoEnumType.Nein
        main.SAPToolStripMenuItem1.PerformClick()
        Dim dlg = Application.OpenForms.OfType(Of TALLETO.form_SAP_read_setting).Last()
        dlg.txtCOMPANYCODE.Text = "2000"
        dlg.CheckBoxInvKz.Checked = True
        dlg.ComboBoxUseNco.Text = "Ja"
        dlg.btnOK.PerformClick()
        Assert.Equal("2000", TALLETO.My.Settings.COMPANYCODE)
        Assert.True(TALLETO.My.Settings.INVKZ)
        Assert.Equal(TALLETO.LocalSettings.UseNcoEnumType.AlwayseUse, CType(TALLETO.LocalSettings.UseNcoEnum, TALLETO.LocalSettings.UseNcoEnumType))
        Assert.True(TALLETO.NCoModule.UseNco)
        TALLETO.My.Settings.COMPANYCODE = oldCode
        TALLETO.My.Settings.INVKZ = oldInvKz
        TALLETO.My.Settings.Save()
    End Sub

    <Fact>
    Public Sub ReadFillsAndMergesAssetsAndEquipmentAndReloadsTheGrid()
        StandIn(Asset("000000001000", "<Equipment EQUNR=""10000001"" SPRAS=""D"" EQKTX=""Monitor neu"" />") &
                Asset("000000001001", "<Equipment EQUNR=""10000002"" SPRAS=""D"" EQKTX=""Dock"" />"))
        Sql("INSERT INTO tbl_asset (ASSET, SUBNUMBER, COMPANYCODE, DESCRIPT, XDATE) VALUES ('000000001000', '0000', '1000', 'alt', ?)", New Date(2020, 1, 1))
        Sql("INSERT INTO tbl_equipment (EQUIPMENT, COMPANYCODE, ASSET, SUBNUMBER, TEXT, XDATE) VALUES ('10000001', '1000', '000000001000', '0000', 'Monitor alt', ?)", New Date(2020, 1, 1))
        Login("secret")
        Answer("FormSAPDownloadSelection", Sub(f)
                                               Dim s = DirectCast(f, TALLETO.FormSAPDownloadSelection)
                                               s.TextBoxCompanyCode.Text = "1000"
                                               s.CheckBoxInventory.Checked = False
                                               s.ButtonDone.PerformClick()
                                           End Sub)
        main.LesenToolStripMenuItem.PerformClick()
        Assert.Equal({"SAP 000000001000", "SAP 000000001001"}, Sql("SELECT DESCRIPT FROM tbl_asset ORDER BY ASSET").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
        Assert.Equal({"Monitor neu", "Dock"}, Sql("SELECT TEXT FROM tbl_equipment ORDER BY EQUIPMENT").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0)).Trim()))
        Assert.Contains(main.DataGridView1.Rows.Cast(Of DataGridViewRow), Function(r) CStr(r.Cells("ASSET").Value) = "000000001001")
    End Sub

    <Fact>
    Public Sub WriteSendsMarkedAssetsAndSetsDonOrErr()
        StandIn(Asset("000000001000"))
        AddAsset("000000001000")
        AddAsset("000000009999")
        Login("secret")
        LoadAndMark("000000001000", "000000009999")
        Answer("FormSelectforWriteSAP", Sub(f) DirectCast(f, TALLETO.FormSelectforWriteSAP).ButtonWrite.PerformClick())
        main.SchreibenToolStripMenuItem.PerformClick()
        Dim rows = Sql("SELECT TALLETO_STATUS, SAPERROR FROM tbl_asset ORDER BY ASSET").Rows
        Assert.Equal("DON", rows(0)(0))
        Assert.Equal("ERR", rows(1)(0))
        Assert.Contains("does not exist", CStr(rows(1)(1)))
        Assert.Contains("DATE=""2024-05-06"" NOTE=""gefunden""", File.ReadAllText(data))
    End Sub

    <Fact>
    Public Sub DruckenInANewStartLogsOnWithTheSavedLoginAndPrintsTheMarkedRows()
        StandIn(Asset("000000001000") & Asset("000000001001"))
        AddAsset("000000001000")
        AddAsset("000000001001")
        Sql("INSERT INTO station_parameter (station, xparameter, xvalue) VALUES ('$$TALLETO', 'PRINTER', 'LP01')")
        Login("secret", save:=True)
        TALLETO.NCoModule.NCoDestParameter = New SAP.Middleware.Connector.RfcConfigParameters
        LoadAndMark("000000001001")
        main.GetType.GetMethod("btnLabel_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(main, {main.btnLabel, EventArgs.Empty})
        Dim spool = File.ReadAllLines(Path.ChangeExtension(data, ".spool.txt"))
        Assert.Equal(1, spool.Length)
        Assert.Contains(vbTab & "LP01" & vbTab & "1000" & vbTab & "000000001001" & vbTab, spool(0))
        Assert.Contains(Seen, Function(s) s.Contains("1 Label gedruckt an LP01"))
    End Sub

End Class
