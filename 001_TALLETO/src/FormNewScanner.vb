Public Class FormNewScanner

	''' <summary>
	''' -1 while a new scanner is entered; otherwise the ID of the scanner being renamed.
	''' </summary>
	Private _id As Integer = -1
	Private saved As Boolean = False

	''' <summary>
	''' Enters a new scanner. Returns True when a row was written.
	''' </summary>
	Public Shadows Function ShowDialog() As Boolean
		_id = -1
		MyBase.ShowDialog()
		Return saved
	End Function

	''' <summary>
	''' Renames an existing scanner. Returns False without showing the form if the scanner is not
	''' found, otherwise True when the row was written.
	''' </summary>
	Public Shadows Function ShowDialog(ByVal pID As Integer) As Boolean
		Dim rs As ADODB.Recordset = DBexecute("SELECT scanner_name, comment FROM scanners WHERE ID = ?", {pID})
		If rs.RecordCount < 1 Then
			MsgBox("Der ausgewählte Scanner wurde nicht gefunden.")
			Return False
		End If
		rs.MoveFirst()
		_id = pID
		TextBoxName.Text = rs.Fields("scanner_name").Value & ""
		TextBoxComment.Text = Trim(rs.Fields("comment").Value & "")
		MyBase.ShowDialog()
		Return saved
	End Function

	''' <summary>
	''' The scanner service finds a scanner by its name, so an empty name is not saved.
	''' </summary>
	Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
		Dim name As String = TextBoxName.Text.Trim
		If name = "" Then
			MsgBox("Bitte geben Sie einen Scanner-Namen ein.")
			Return
		End If
		If _id = -1 Then
			DBexecute("INSERT INTO scanners (scanner_name, comment) VALUES (?, ?)", {name, TextBoxComment.Text})
		Else
			DBexecute("UPDATE scanners SET scanner_name = ?, comment = ? WHERE ID = ?", {name, TextBoxComment.Text, _id})
		End If
		saved = True
		Me.Close()
	End Sub

	Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
		Me.Close()
	End Sub
End Class
