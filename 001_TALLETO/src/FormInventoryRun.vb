''' <summary>
''' Lists inventory runs in a grid and lets the user create, edit or delete them. LoadData rebuilds
''' a read-only DataTable from the inventory_run table and binds it to DataGridView1, and each
''' button handler calls it again afterwards so the grid shows the database's current rows. Edit and
''' delete take the run id from the first column of the selected row. Deleting removes the run and
''' its rows in two link tables, and sets assets that pointed at it back to run id 0.
''' </summary>
Public Class FormInventoryRun
    Private Sub LoadData()
        ' A client-side cursor makes RecordCount return the real row count, which the check below
        ' relies on.
        DataBase.CursorLocation = ADODB.CursorLocationEnum.adUseClient
        Dim SQLstring As String = "SELECT id, inventory_run_name, comment, finished FROM inventory_run"
        Dim result As ADODB.Recordset = DataBase.Execute(SQLstring)
        Dim table As DataTable = New DataTable()
        ' Columns added by name alone are String columns, so IDs come back from the grid as text.
        table.Columns.Add("ID").ReadOnly = True
        table.Columns.Add("Name").ReadOnly = True
        table.Columns.Add("Kommentar").ReadOnly = True
        table.Columns.Add("Fertig").ReadOnly = True
        ' MoveFirst raises an error on an empty recordset, so it runs only when rows exist.
        If result.RecordCount > 0 Then
            result.MoveFirst()
            While Not result.EOF
                table.Rows.Add(result.Fields("id").Value, result.Fields("inventory_run_name").Value, result.Fields("comment").Value, If(result.Fields("finished").Value, "Ja", "Nein"))
                result.MoveNext()
            End While
        End If
        DataGridView1.DataSource = table
    End Sub
    Private Sub FormInventoryRun_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.LoadData()
    End Sub
    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click
        Dim f As FormInventoryRunAlter = New FormInventoryRunAlter()
        ' A new run calls the dialog with an empty set of ids instead of a run id.
        f.ShowDialog(New HashSet(Of Integer))
        LoadData()
    End Sub

    Private Sub btnChange_Click(sender As Object, e As EventArgs) Handles btnChange.Click
        Dim selectedRunId As Integer = -1
        ' -1 marks "nothing selected". A selected cell gives its row's ID, and a fully selected
        ' row overrides it; clicking any cell in the third row yields that row's column 0 value.
        If DataGridView1.SelectedCells.Count > 0 Then
            Dim selectedRowIndex As Integer = DataGridView1.SelectedCells(0).RowIndex
            ' Column 0 is the ID column, and its string value is converted implicitly to Integer.
            selectedRunId = Me.DataGridView1.Rows(selectedRowIndex).Cells(0).Value
        End If
        If DataGridView1.SelectedRows.Count > 0 Then
            Dim selectedRowIndex As Integer = DataGridView1.SelectedRows(0).Index
            selectedRunId = Me.DataGridView1.Rows(selectedRowIndex).Cells(0).Value
        End If
        If selectedRunId <> -1 Then
            Dim f As FormInventoryRunAlter = New FormInventoryRunAlter()
            f.ShowDialog(selectedRunId)
            LoadData()
        Else
            MsgBox("Es wurde kein Inventurlauf ausgewählt.")
        End If
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        Dim selectedRunId As Integer = -1
        If DataGridView1.SelectedCells.Count > 0 Then
            Dim selectedRowIndex As Integer = DataGridView1.SelectedCells(0).RowIndex
            selectedRunId = Me.DataGridView1.Rows(selectedRowIndex).Cells(0).Value
        End If
        If DataGridView1.SelectedRows.Count > 0 Then
            Dim selectedRowIndex As Integer = DataGridView1.SelectedRows(0).Index
            selectedRunId = Me.DataGridView1.Rows(selectedRowIndex).Cells(0).Value
        End If
        If selectedRunId <> -1 Then
            If MsgBox("Möchten Sie den ausgewählten Inventurlauf mit den dazugehörigen Verknüpfungen löschen?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                ' The run row and its two link-table rows are deleted by the same id.
                DBexecute("DELETE FROM inventory_run WHERE ID = ?", selectedRunId)
                DBexecute("DELETE FROM inventory_run_assets WHERE inventory_run_id = ?", selectedRunId)
                DBexecute("DELETE FROM inventory_run_assignment WHERE inventory_run_id = ?", selectedRunId)
                ' Assets keep their rows; only their run reference is cleared to 0.
                DBexecute("UPDATE tbl_asset SET INVENTORY_RUN_ID = 0 WHERE INVENTORY_RUN_ID = ?", selectedRunId)
            End If
            ' The grid reloads even when the user answers No.
            LoadData()
        Else
            MsgBox("Es wurde kein Inventurlauf ausgewählt.")
        End If
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
