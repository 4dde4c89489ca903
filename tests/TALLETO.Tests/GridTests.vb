''' <summary>The asset grid: load with equipment rows, filter, grid events, save, mark, delete, export.</summary>
Public Class GridTests

    Private ReadOnly main As TALLETO.form_main = Program()
    Private ReadOnly grid As DataGridView

    Public Sub New()
        ClearData()
        grid = main.DataGridView1
        grid.Rows.Clear()
        main.ShowEquipment = True
        main.ApplyFilter(New TALLETO.FilterOptions)
        AddAsset("000000100001", "Anlage 1", "R1", "NEW", "X", New Date(2024, 3, 15))
        AddAsset("000000100002", "Anlage 2", "R2", "OK", "", New Date(2023, 5, 1))
        AddAsset("000000100003", "Anlage 3", "R1", "NEW", "", New Date(1900, 1, 1))
        AddEquipment("E1", "000000100001", "OK")
        AddEquipment("E2", "000000100001", "NEW")
        AddEquipment("E9", "000000999999", "NEW")
    End Sub

    Private Shared Sub AddAsset(asset As String, text As String, room As String, status As String, invKz As String, xdate As Date)
        Sql("INSERT INTO tbl_asset (ASSET, SUBNUMBER, COMPANYCODE, DESCRIPT, ROOM, TALLETO_STATUS, INCLUDE_IN_LIST, XDATE) VALUES (?, '0000', '1000', ?, ?, ?, ?, ?)", asset, text, room, status, invKz, xdate)
    End Sub

    Private Shared Sub AddEquipment(equipment As String, asset As String, status As String)
        Sql("INSERT INTO tbl_equipment (EQUIPMENT, COMPANYCODE, ASSET, SUBNUMBER, TALLETO_STATUS, ROOM, XDATE) VALUES (?, '1000', ?, '0000', ?, 'R1', ?)", equipment, asset, status, New Date(2024, 3, 15))
    End Sub

    Private Sub CallPrivate(name As String, ParamArray args() As Object)
        main.GetType.GetMethod(name, System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance).Invoke(main, args)
    End Sub

    Private Sub Click(handler As String)
        CallPrivate(handler, main, EventArgs.Empty)
    End Sub

    ''' <summary>DESCRIPT of every row, "+" before visible ones, in grid order.</summary>
    Private Function Shown() As String()
        Return grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) If(r.Visible, "+", "-") & CStr(r.Cells("DESCRIPT").Value)).ToArray()
    End Function

    Private Function Row(text As String) As DataGridViewRow
        Return grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("DESCRIPT").Value) = text)
    End Function

    <Fact>
    Public Sub LoadPutsEquipmentUnderItsAssetWithCountsAndColours()
        Sql("INSERT INTO station_parameter (station, xparameter, xvalue) VALUES ('$$TALLETO', 'COLORNEW', '255,0,0')")
        main.ColorsChanged = True
        Click("btnLoad_Click")
        Assert.Equal({"+Anlage 1", "+E1", "+E2", "+Anlage 2", "+Anlage 3"}, Shown())
        Assert.Equal("10", Row("Anlage 1").Cells("SINFORMATION").Value)
        Assert.Equal("30000000100001" & "0000" & "1000", Row("E1").Cells("SINFORMATION").Value)
        Assert.Equal(New Date(2024, 3, 15).ToString(TALLETO.MainModule.DateFormatString), Row("E1").Cells("XDATE").Value)
        Assert.Equal("3/3 Anlagen", main.LabelAssetsShown.Text)
        Assert.Equal("2/2 Equipments angezeigt", main.LabelEquipmentsShown.Text)
        Assert.Equal(System.Drawing.Color.Red.ToArgb, Row("Anlage 1").Cells("TALLETO_STATUS").Style.BackColor.ToArgb)
        Assert.Equal(System.Drawing.Color.White.ToArgb, Row("Anlage 2").Cells("TALLETO_STATUS").Style.BackColor.ToArgb)
        ' The other fill puts the mark column, with the config's read-only flag, first.
        Dim other As New DataGridView
        TALLETO.Dataset.FillDataGridViewxxxx(New List(Of TALLETO.Dataset), other)
        Assert.Equal("CHECKBOX", other.Columns(0).Name)
    End Sub

    <Fact>
    Public Sub FilterHidesAssetsAndEquipmentByStatusAndDate()
        Click("btnLoad_Click")
        Answer("FormFilter", Sub(f)
                                 Dim filter = DirectCast(f, TALLETO.FormFilter)
                                 filter.CheckBoxStatus.Checked = True
                                 filter.ListBoxStatus.Items.Add("NEW")
                                 filter.DoneButton.PerformClick()
                             End Sub)
        Click("ButtonFilter_Click")
        Assert.Equal({"+Anlage 1", "-E1", "+E2", "-Anlage 2", "+Anlage 3"}, Shown())
        Assert.Equal("2/3 Anlagen", main.LabelAssetsShown.Text)
        Assert.Equal("1/2 Equipments angezeigt", main.LabelEquipmentsShown.Text)
        main.ApplyFilter(New TALLETO.FilterOptions With {.filterDateAfter = True, .dateAfter = New Date(2023, 5, 1)})
        Assert.Equal({"+Anlage 1", "+E1", "+E2", "-Anlage 2", "-Anlage 3"}, Shown())
    End Sub

    <Fact>
    Public Sub FilterResetAlsoDropsTheInventoryRunFilter()
        Sql("UPDATE tbl_asset SET INVENTORY_RUN_ID = 7 WHERE ASSET = '000000100001'")
        Click("btnLoad_Click")
        main.ApplyFilter(New TALLETO.FilterOptions With {.filterInventoryId = True, .inventoryId = New List(Of String) From {"7"}})
        Answer("FormFilter", Sub(f)
                                 Dim filter = DirectCast(f, TALLETO.FormFilter)
                                 filter.ButtonReset.PerformClick()
                                 filter.DoneButton.PerformClick()
                             End Sub)
        Click("ButtonFilter_Click")
        Assert.Equal({"+Anlage 1", "+E1", "+E2", "+Anlage 2", "+Anlage 3"}, Shown())
    End Sub

    <Fact>
    Public Sub ImageClickClosesAndOpensTheEquipmentRows()
        Click("btnLoad_Click")
        Dim e As New DataGridViewCellEventArgs(grid.Columns("IMAGE").Index, Row("Anlage 1").Index)
        CallPrivate("DataGridView1_CellContentClick", grid, e)
        Assert.Equal({"+Anlage 1", "-E1", "-E2", "+Anlage 2", "+Anlage 3"}, Shown())
        Assert.Same(main.DGVImages(2), Row("Anlage 1").Cells("IMAGE").Value)
        CallPrivate("DataGridView1_CellContentClick", grid, e)
        Assert.Equal({"+Anlage 1", "+E1", "+E2", "+Anlage 2", "+Anlage 3"}, Shown())
    End Sub

    <Fact>
    Public Sub SortingKeepsEquipmentUnderItsAsset()
        Click("btnLoad_Click")
        grid.Sort(grid.Columns("DESCRIPT"), System.ComponentModel.ListSortDirection.Descending)
        Assert.Equal({"+Anlage 3", "+Anlage 2", "+Anlage 1", "+E2", "+E1"}, Shown())
    End Sub

    <Fact>
    Public Sub AStatusMissingFromTheComboListIsAddedInsteadOfStoppingTheGrid()
        Click("btnLoad_Click")
        Dim cell = DirectCast(Row("Anlage 2").Cells("TALLETO_STATUS"), DataGridViewComboBoxCell)
        cell.Value = "ZZZ"
        Dim e As New DataGridViewDataErrorEventArgs(New ArgumentException(), cell.ColumnIndex, cell.RowIndex, DataGridViewDataErrorContexts.Display)
        CallPrivate("DataGridView1_DataError", grid, e)
        Assert.False(e.ThrowException)
        Assert.True(cell.Items.Contains("ZZZ"))
        ' Setting the same unlisted status again keeps it in the list; an empty status is white.
        main.SetStatus(cell, "ZZZ")
        Assert.True(cell.Items.Contains("ZZZ"))
        cell.Value = Nothing
        main.SetStatusColor(cell)
        Assert.Equal(System.Drawing.Color.White.ToArgb, cell.Style.BackColor.ToArgb)
    End Sub

    <Fact>
    Public Sub SaveWritesMarkedAssetsAndEquipment()
        Click("btnLoad_Click")
        Row("Anlage 1").Cells("CHECKBOX").Value = True
        Row("Anlage 1").Cells("ROOM").Value = "R9"
        Row("E2").Cells("CHECKBOX").Value = True
        Row("E2").Cells("ROOM").Value = "R7"
        Row("Anlage 3").Cells("ROOM").Value = "unmarked"
        Row("Anlage 3").Cells("SINFORMATION").Value = Nothing
        Click("btnSave_Click")
        Assert.Equal({"R9", "R2", "R1"}, Sql("SELECT ROOM FROM tbl_asset ORDER BY ASSET").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToArray())
        Assert.Equal({"R1", "R7", "R1"}, Sql("SELECT ROOM FROM tbl_equipment ORDER BY EQUIPMENT").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToArray())
        Assert.Equal("R9", Row("Anlage 1").Cells("ROOM").Value)
    End Sub

    <Fact>
    Public Sub SaveKeepsTheStoredDateOfEquipmentWhoseDateWasEmptied()
        Click("btnLoad_Click")
        Row("E1").Cells("CHECKBOX").Value = True
        Row("E1").Cells("XDATE").Value = New Date(2025, 1, 5).ToString(TALLETO.MainModule.DateFormatString)
        Row("E2").Cells("CHECKBOX").Value = True
        Row("E2").Cells("XDATE").Value = ""
        Click("btnSave_Click")
        Assert.Equal({New Date(2025, 1, 5), New Date(2024, 3, 15)}, Sql("SELECT XDATE FROM tbl_equipment WHERE EQUIPMENT IN ('E1', 'E2') ORDER BY EQUIPMENT").Rows.Cast(Of DataRow).Select(Function(r) CDate(r(0)).Date).ToArray())
    End Sub

    <Fact>
    Public Sub TwoDigitYearsAreOfThisCentury()
        Dim format = TALLETO.MainModule.DateFormatString
        Try
            TALLETO.MainModule.ChangeDateFormat("dd.MM.yy")
            Assert.Equal(New Date(2024, 3, 15), TALLETO.MainModule.ParseDate("15.03.24"))
        Finally
            TALLETO.MainModule.ChangeDateFormat(format)
        End Try
        Assert.Equal(New Date(2024, 3, 15), TALLETO.MainModule.ParseCustomDate("15.03.24", "dd.MM.yy"))
    End Sub

    <Fact>
    Public Sub MarkAllUnmarkAllAndInvKzMarkTheVisibleRows()
        Click("btnLoad_Click")
        main.ApplyFilter(New TALLETO.FilterOptions With {.filterRoom = True, .room = New List(Of String) From {"R1"}})
        Dim marked = Function() grid.Rows.Cast(Of DataGridViewRow).Where(Function(r) CBool(r.Cells("CHECKBOX").Value)).Select(Function(r) CStr(r.Cells("DESCRIPT").Value)).ToArray()
        Click("btnMarkAll_Click")
        Assert.Equal({"Anlage 1", "E1", "E2", "Anlage 3"}, marked())
        Click("btnUnmarkAll_Click")
        Assert.Empty(marked())
        Click("btnInvKz_Click")
        Assert.Equal({"Anlage 1"}, marked())
    End Sub

    <Fact>
    Public Sub DeleteSelectedNotSelectedAndAll()
        Dim assets = Function() Sql("SELECT ASSET FROM tbl_asset ORDER BY ASSET").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToArray()
        Dim equipments = Function() Sql("SELECT EQUIPMENT FROM tbl_equipment ORDER BY EQUIPMENT").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToArray()
        Click("btnLoad_Click")
        Row("Anlage 1").Cells("CHECKBOX").Value = True
        main.SelektierteSätzeLöschenToolStripMenuItem.PerformClick()
        Assert.Equal({"000000100002", "000000100003"}, assets())
        Assert.Equal({"E9"}, equipments())
        Row("Anlage 2").Cells("CHECKBOX").Value = True
        main.NichtselektierteLöschenToolStripMenuItem.PerformClick()
        Assert.Equal({"000000100002"}, assets())
        AnswerMsgBox(DialogResult.No)
        main.AlleSätzeDirektLöschenToolStripMenuItem.PerformClick()
        Assert.Single(assets())
        AnswerMsgBox(DialogResult.Yes)
        main.AlleSätzeDirektLöschenToolStripMenuItem.PerformClick()
        Assert.Empty(assets())
        Assert.Empty(equipments())
        Assert.Equal(0, grid.RowCount)
    End Sub

    <Fact>
    Public Sub ExportWritesShownColumnsOfVisibleRowsAsCsv()
        Dim file = Path.Combine(Path.GetTempPath(), "gridtests-export.csv")
        IO.File.Delete(file)
        Sql("UPDATE tbl_asset SET XNOTE = 'a;b' WHERE ASSET = '000000100003'")
        Click("btnLoad_Click")
        main.ApplyFilter(New TALLETO.FilterOptions With {.filterStatus = True, .status = New List(Of String) From {"NEW"}})
        Answer("DialogForm", Sub(f)
                                 Dim dialog = f.GetType.GetField("owner", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)
                                 Dim field = Function(name As String) GetType(FileDialog).GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dialog)
                                 DirectCast(field("fileNameComboBox"), Control).Text = file
                                 DirectCast(field("openSaveButton"), Button).PerformClick()
                             End Sub)
        Click("btnExcel_Click")
        Dim lines = IO.File.ReadAllLines(file)
        Assert.StartsWith("Auswahl;Anlage;Unternummer;Buchungskreis;Bezeichnung;", lines(0))
        Assert.DoesNotContain(";ID;", lines(0))
        Assert.Equal(4, lines.Length)
        Assert.StartsWith("False;000000100001;0000;1000;Anlage 1;", lines(1))
        Assert.StartsWith("False;000000100001;0000;1000;E2;", lines(2))
        Assert.Contains(";""a;b"";", lines(3))
    End Sub

End Class
