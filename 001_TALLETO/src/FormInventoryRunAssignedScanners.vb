Public Class FormInventoryRunAssignedScanners

	''' <summary>
	''' The stored run whose assignments are saved directly, or -1 for a run not yet stored.
	''' </summary>
	Private _id As Integer = -1
	''' <summary>
	''' The caller's set for a run not yet stored; it is refilled in place on save.
	''' </summary>
	Private _assigned As HashSet(Of Integer) = Nothing
	Private saved As Boolean = False

	''' <summary>
	''' Shows the scanners for a run not yet stored, checking those in pAssigned. On save pAssigned
	''' holds the checked scanner IDs; nothing is written to the database here.
	''' </summary>
	Public Shadows Function ShowDialog(ByVal pAssigned As HashSet(Of Integer)) As Boolean
		_id = -1
		_assigned = pAssigned
		LoadScanners(pAssigned)
		MyBase.ShowDialog()
		Return saved
	End Function

	''' <summary>
	''' Shows the scanners for a stored run, checking those assigned in inventory_run_assignment.
	''' On save the run's assignments are replaced by the checked scanners.
	''' </summary>
	Public Shadows Function ShowDialog(ByVal pID As Integer) As Boolean
		_id = pID
		Dim assigned As New HashSet(Of Integer)
		Dim rs As ADODB.Recordset = DBexecute("SELECT scanner_id FROM inventory_run_assignment WHERE inventory_run_id = ?", {pID})
		If rs.RecordCount > 0 Then
			rs.MoveFirst()
			Do While rs.EOF = False
				assigned.Add(CInt(rs.Fields("scanner_id").Value))
				rs.MoveNext()
			Loop
		End If
		LoadScanners(assigned)
		MyBase.ShowDialog()
		Return saved
	End Function

	Private Sub LoadScanners(ByVal pAssigned As HashSet(Of Integer))
		DataGridView1.Rows.Clear()
		Dim rs As ADODB.Recordset = DBexecute("SELECT ID, scanner_name FROM scanners")
		If rs.RecordCount > 0 Then
			rs.MoveFirst()
			Do While rs.EOF = False
				Dim id As Integer = CInt(rs.Fields("ID").Value)
				DataGridView1.Rows.Add(pAssigned.Contains(id), id, rs.Fields("scanner_name").Value)
				rs.MoveNext()
			Loop
		End If
	End Sub

	Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
		' Commits a checkbox still in edit mode.
		DataGridView1.EndEdit()
		Dim checked As New HashSet(Of Integer)
		For Each row As DataGridViewRow In DataGridView1.Rows
			If row.Cells(colAssigned.Index).Value = True Then
				checked.Add(CInt(row.Cells(colID.Index).Value))
			End If
		Next
		If _id = -1 Then
			_assigned.Clear()
			_assigned.UnionWith(checked)
		Else
			DBexecute("DELETE FROM inventory_run_assignment WHERE inventory_run_id = ?", {_id})
			For Each scannerID As Integer In checked
				DBexecute("INSERT INTO inventory_run_assignment (inventory_run_id, scanner_id) VALUES (?, ?)", {_id, scannerID})
			Next
		End If
		saved = True
		Me.Close()
	End Sub

	Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
		Me.Close()
	End Sub
End Class
