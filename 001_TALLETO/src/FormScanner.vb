''' <summary>
''' Lists the rows of the scanners table in a grid and lets the user add, rename, delete or inspect
''' a scanner. UpdateData rebuilds the grid's DataTable from the database and runs again after any
''' dialog or delete that may change the data. Each action reads the ID from the first selected grid
''' row, so it depends on the "ID" column that UpdateData creates.
''' </summary>
Public Class FormScanner

	
	Private Sub FormScanner_Load(sender As Object, e As EventArgs) Handles Me.Load
		Call UpdateData
	End Sub

	Private Sub UpdateData()
		' Unbinding first clears the grid before the rebuilt table is attached.
		DataGridView1.DataSource = Nothing
		' A client-side cursor makes ADO report the real RecordCount, which the loop below relies
		' on for its count.
		DataBase.CursorLocation = ADODB.CursorLocationEnum.adUseClient
		Dim rs As ADODB.Recordset = DataBase.Execute("SELECT ID,scanner_name FROM scanners")
		Dim dt = New DataTable
		' Columns added without a type hold strings, so IDs come back as text.
		dt.Columns.Add("ID")
		dt.Columns.Add("scanner name")
		If rs.RecordCount > 0 Then
			rs.MoveFirst()
			For i As Integer = 0 To rs.RecordCount - 1
				Dim dr = dt.NewRow
				dr("ID") = rs.Fields("ID").Value
				dr("scanner name") = rs.Fields("scanner_name").Value
				dt.Rows.Add(dr)
				rs.MoveNext()
			Next
		End If
		DataGridView1.DataSource = dt
	End Sub

	Private Sub btnNewScanner_Click(sender As Object, e As EventArgs) Handles btnNewScanner.Click
		Dim f As New FormNewScanner
		' The grid is refreshed only when the dialog's result evaluates as True.
		If f.ShowDialog Then
			Call UpdateData
		End If
	End Sub

	Private Sub btnChangeScannerName_Click(sender As Object, e As EventArgs) Handles btnChangeScannerName.Click
		If DataGridView1.SelectedRows.Count > 0 Then
			Dim drow As DataRow = CType(DataGridView1.SelectedRows(0).DataBoundItem, DataRowView).Row
			' The text is implicitly converted back to Integer, so a stored "7" gives id 7.
			Dim id As Integer = drow.Item("ID")
			' -1 serves as the invalid-ID marker, matching the default _id in
			' FormScannerAssignedInventoryRuns.
			If id > -1 Then			
				Dim f As New FormNewScanner
				If f.ShowDialog(id)	Then
					Call UpdateData
				End If	
			Else
				MsgBox("Ungültige ID. Bitte erstellen Sie einen neuen Scanner.")
			End If
		Else
			MsgBox("Bitte wählen Sie den zu ändernden Scanner aus.")	
		End If	
	End Sub
	
    Private Sub btnDeleteScanner_Click(sender As Object, e As EventArgs) Handles btnDeleteScanner.Click
		If DataGridView1.SelectedRows.Count > 0 Then
			Dim drow As DataRow = CType(DataGridView1.SelectedRows(0).DataBoundItem, DataRowView).Row
			Dim id As Integer = drow.Item("ID")
			If id > -1 Then
				If MsgBox("Möchten Sie den ausgewählten Scanner und die Zuordnung dieses Scanners zu den Inventurläufen löschen?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
					' Assignments are deleted before the scanner row, so no assignment keeps
					' pointing at a removed scanner ID.
					Call DBexecute("DELETE FROM inventory_run_assignment WHERE scanner_id = ?", {id})
					Dim rs As ADODB.Recordset = DBexecute("DELETE FROM scanners WHERE ID = ?", {id})
					UpdateData
				End If
			End If
		End If
    End Sub

    Private Sub btnShowAssignedInventoryRuns_Click(sender As Object, e As EventArgs) Handles btnShowAssignedInventoryRuns.Click
		If DataGridView1.SelectedRows.Count > 0 Then
			Dim drow As DataRow = CType(DataGridView1.SelectedRows(0).DataBoundItem, DataRowView).Row
            Dim id As Integer = drow.Item("ID")
			If id > -1 Then
				Dim f = New FormScannerAssignedInventoryRuns
				' The return value is ignored because this dialog only displays data.
				f.ShowDialog(id)
			End If
		Else
			MsgBox("Bitte wählen Sie den zu inspizierenden Scanner aus.")
		End if
	End Sub

	Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
		Me.Close
	End Sub
End Class
