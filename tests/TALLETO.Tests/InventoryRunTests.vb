''' <summary>Inventory runs and scanners: new run, run list, assigned scanners, scanner list.</summary>
Public Class InventoryRunTests

    Public Sub New()
        Program()
        ClearData()
    End Sub

    Private Shared Sub CallPrivate(target As Object, name As String, ParamArray args() As Object)
        target.GetType.GetMethod(name, System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance).Invoke(target, args)
    End Sub

    Private Shared Sub Click(target As Object, handler As String)
        CallPrivate(target, handler, target, EventArgs.Empty)
    End Sub

    Private Shared Function Id(query As String, ParamArray values() As Object) As Integer
        Return CInt(Sql(query, values).Rows(0)(0))
    End Function

    Private Shared Function AddScanner(name As String) As Integer
        Sql("INSERT INTO scanners (scanner_name, comment) VALUES (?, '')", name)
        Return Id("SELECT ID FROM scanners WHERE scanner_name = ?", name)
    End Function

    Private Shared Function AddRun(name As String) As Integer
        Sql("INSERT INTO inventory_run (inventory_run_name, comment, finished) VALUES (?, '', 0)", name)
        Return Id("SELECT ID FROM inventory_run WHERE inventory_run_name = ?", name)
    End Function

    ''' <summary>FormScanner shown (its grid binds), with the first scanner selected.</summary>
    Private Shared Function ScannerList() As TALLETO.FormScanner
        Dim f As New TALLETO.FormScanner
        f.Show()
        f.DataGridView1.Rows(0).Selected = True
        Return f
    End Function

    <Fact>
    Public Sub NewRunFromMarkedAssetsSavesRunAssetsAndAssetRunId()
        Dim main = Program()
        For Each number In {"000000100001", "000000100002"}
            Sql("INSERT INTO tbl_asset (ASSET, SUBNUMBER, COMPANYCODE, XDATE) VALUES (?, '0000', '1000', ?)", number, New Date(2024, 3, 15))
        Next
        main.ApplyFilter(New TALLETO.FilterOptions)
        Click(main, "btnLoad_Click")
        main.DataGridView1.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("ASSET").Value) = "000000100002").Cells("CHECKBOX").Value = True
        Answer("FormInventoryRunAlter", Sub(f) DirectCast(f, TALLETO.FormInventoryRunAlter).btnOK.PerformClick())
        Click(main, "btnNewInventur_Click")
        Dim run = Id("SELECT ID FROM inventory_run")
        Dim asset = Id("SELECT ID FROM tbl_asset WHERE ASSET = '000000100002'")
        Assert.Equal(asset, Id("SELECT asset_id FROM inventory_run_assets WHERE inventory_run_id = ?", run))
        Assert.Equal(asset, Id("SELECT ID FROM tbl_asset WHERE INVENTORY_RUN_ID = ?", run))
        Assert.Equal(1, Sql("SELECT * FROM tbl_asset WHERE INVENTORY_RUN_ID = ?", run).Rows.Count)
    End Sub

    <Fact>
    Public Sub RunListNeuCreatesARun()
        Dim list As New TALLETO.FormInventoryRun
        Answer("FormInventoryRunAlter", Sub(f)
                                            DirectCast(f, TALLETO.FormInventoryRunAlter).TextBoxName.Text = "Lauf 1"
                                            DirectCast(f, TALLETO.FormInventoryRunAlter).btnOK.PerformClick()
                                        End Sub)
        Click(list, "btnNew_Click")
        Assert.Equal(1, Sql("SELECT * FROM inventory_run WHERE inventory_run_name = 'Lauf 1'").Rows.Count)
        Assert.Equal(1, CType(list.DataGridView1.DataSource, DataTable).Rows.Count)
    End Sub

    <Fact>
    Public Sub AssignedScannersAreSavedForAStoredRunAndHandedBackForANewOne()
        Dim s1 = AddScanner("S1"), s2 = AddScanner("S2")
        Dim run = AddRun("Lauf 1")
        Sql("INSERT INTO inventory_run_assignment (inventory_run_id, scanner_id) VALUES (?, ?)", run, s1)
        Dim checkS2 As Action(Of Form) = Sub(f)
                                             Dim dlg = DirectCast(f, TALLETO.FormInventoryRunAssignedScanners)
                                             dlg.DataGridView1.Rows(0).Cells(0).Value = False
                                             dlg.DataGridView1.Rows(1).Cells(0).Value = True
                                             dlg.btnOK.PerformClick()
                                         End Sub
        Answer("FormInventoryRunAssignedScanners", checkS2)
        Assert.True(New TALLETO.FormInventoryRunAssignedScanners().ShowDialog(run))
        Assert.Equal(s2, Id("SELECT scanner_id FROM inventory_run_assignment WHERE inventory_run_id = ?", run))
        Assert.Equal(1, Sql("SELECT * FROM inventory_run_assignment").Rows.Count)
        Dim newRun As New HashSet(Of Integer) From {s1}
        Answer("FormInventoryRunAssignedScanners", checkS2)
        Assert.True(New TALLETO.FormInventoryRunAssignedScanners().ShowDialog(newRun))
        Assert.Equal({s2}, newRun.ToArray())
    End Sub

    <Fact>
    Public Sub NewScannerIsSavedAndListed()
        Dim list As New TALLETO.FormScanner
        Answer("FormNewScanner", Sub(f)
                                     Dim dlg = DirectCast(f, TALLETO.FormNewScanner)
                                     dlg.TextBoxName.Text = "S1"
                                     dlg.TextBoxComment.Text = "Lager"
                                     dlg.btnOK.PerformClick()
                                 End Sub)
        Click(list, "btnNewScanner_Click")
        Assert.Equal("Lager", Sql("SELECT comment FROM scanners WHERE scanner_name = 'S1'").Rows(0)(0))
        Assert.Equal(1, CType(list.DataGridView1.DataSource, DataTable).Rows.Count)
    End Sub

    <Fact>
    Public Sub RenameWritesTheNewName()
        Dim s1 = AddScanner("S1")
        Dim list = ScannerList()
        Answer("FormNewScanner", Sub(f)
                                     Dim dlg = DirectCast(f, TALLETO.FormNewScanner)
                                     dlg.TextBoxName.Text = "S9"
                                     dlg.btnOK.PerformClick()
                                 End Sub)
        Click(list, "btnChangeScannerName_Click")
        list.Close()
        Assert.Equal("S9", Sql("SELECT scanner_name FROM scanners WHERE ID = ?", s1).Rows(0)(0))
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheScannerAndItsAssignments()
        Dim s1 = AddScanner("S1")
        Sql("INSERT INTO inventory_run_assignment (inventory_run_id, scanner_id) VALUES (?, ?)", AddRun("Lauf 1"), s1)
        Dim list = ScannerList()
        AnswerMsgBox(DialogResult.Yes)
        Click(list, "btnDeleteScanner_Click")
        list.Close()
        Assert.Equal(0, Sql("SELECT * FROM scanners").Rows.Count)
        Assert.Equal(0, Sql("SELECT * FROM inventory_run_assignment").Rows.Count)
    End Sub

    <Fact>
    Public Sub AssignedRunsShowsTheScannersRuns()
        Dim s1 = AddScanner("S1")
        Sql("INSERT INTO inventory_run_assignment (inventory_run_id, scanner_id) VALUES (?, ?)", AddRun("Lauf 1"), s1)
        Dim shown As String = Nothing
        Answer("FormScannerAssignedInventoryRuns", Sub(f)
                                                       Dim dlg = DirectCast(f, TALLETO.FormScannerAssignedInventoryRuns)
                                                       shown = dlg.Label2.Text & ": " & CStr(dlg.DataGridView1.Rows(0).Cells(0).Value)
                                                   End Sub)
        Dim list = ScannerList()
        Click(list, "btnShowAssignedInventoryRuns_Click")
        list.Close()
        Assert.Equal("S1: Lauf 1", shown)
    End Sub

    <Fact>
    Public Sub AnEmptyScannerNameIsNotSaved()
        Dim dlg As New TALLETO.FormNewScanner
        dlg.TextBoxName.Text = "  "
        Dim before = Seen.Count
        AnswerMsgBox(DialogResult.OK)
        Click(dlg, "btnOK_Click")
        Assert.Contains("Scanner-Namen", Seen(before))
        Assert.Equal(0, Sql("SELECT * FROM scanners").Rows.Count)
    End Sub

End Class
