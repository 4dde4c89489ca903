''' <summary>
''' Shows one scanner's name and the names of the inventory runs linked to it through
''' inventory_run_assignment. Callers must use the ShowDialog(Integer) overload, which fills the
''' controls before the form opens modally.
''' </summary>
Public Class FormScannerAssignedInventoryRuns

	Private _id as integer = -1
	Public Overloads Function ShowDialog(pId As Integer) As Boolean
		_id = pId
		Dim dt As DataTable
		Dim rs2 As ADODB.Recordset = DBexecute("SELECT scanner_name FROM scanners WHERE ID = ?", {_id})
		' If no scanner matches, Label2 keeps its designer text.
		If rs2.RecordCount > 0 Then
			rs2.MoveFirst()
			Label2.Text = rs2.Fields("scanner_name").Value
		End If
		dt = New DataTable
		dt.Columns.Add("Inventurlauf-Name")
		Dim rs As ADODB.Recordset = DBexecute("SELECT inventory_run_id FROM inventory_run_assignment WHERE scanner_id = ?", {_id})
		If rs.RecordCount > 0 Then
			rs.MoveFirst()
			For i As Integer = 0 To rs.RecordCount - 1
				' Runs one lookup per assignment. Assignments whose run ID has no inventory_run
				' row are skipped, so the grid can hold fewer rows than the assignments.
				Dim rs3 As ADODB.Recordset = DBexecute("SELECT inventory_run_name FROM inventory_run WHERE ID = ?", {rs.Fields("inventory_run_id").Value})
				If rs3.RecordCount > 0 Then
					rs3.MoveFirst()
					Dim dr = dt.NewRow
					dr(0) = rs3.Fields("inventory_run_name").Value
					dt.Rows.Add(dr)
				End If
				rs.MoveNext()
			Next
		End If
		DataGridView1.DataSource = dt
		MyBase.ShowDialog()
		' The result is True regardless of how the dialog was closed.
		Return True
	End Function
	
	Private Sub FormScannerAssignedInventoryRuns_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
		Me.Close
	End Sub
End Class
