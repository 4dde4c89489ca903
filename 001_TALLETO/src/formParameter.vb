''' <summary>
''' Shows the station_parameter table in an editable grid and writes the user's edits back to the
''' database. The form uses ODBC when DataBaseIsMSSQL is true and OleDb otherwise. Load opens the
''' connection, fills the typed dataset bound to the grid, and keeps the matching adapter in a
''' field. Button1 later reuses that same adapter to save the edits, so Load must have succeeded
''' before saving can work.
''' </summary>
Public Class formParameter
    Dim changes As TALLETO.talleto_dataDataSet
    Dim dataAdapter As System.Data.Odbc.OdbcDataAdapter
    Dim conn As System.Data.Odbc.OdbcConnection
    Dim OledbAdapter As System.Data.OleDb.OleDbDataAdapter
    Dim OledbConn As System.Data.OleDb.OleDbConnection

    Private Sub formParameter_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Under Mono the grid shows no rows filled in while its new-row line is pending, so that line
        ' is off during the fill.
        DataGridView1.AllowUserToAddRows = False
        ' Any failure while opening or filling is only reported, so the form still opens, possibly
        ' with an empty grid.
        Try
            If DataBaseIsMSSQL() = True Then
                conn = New System.Data.Odbc.OdbcConnection
                conn.ConnectionString = MainModule.ConnectionString
                conn.Open()
                dataAdapter = New System.Data.Odbc.OdbcDataAdapter("SELECT * FROM station_parameter ORDER BY ID ASC", conn)
                'dataAdapter.FillSchema(...) retrieves schema information about the table and loads it into the specified DataTable.
                'It is used here for retreiving the AutoIncrement property
                dataAdapter.FillSchema(Talleto_dataDataSet, SchemaType.Source, "station_parameter")
                ' FillSchema runs before Fill so that the table's key and AutoIncrement columns
                ' are set before any rows arrive.
                dataAdapter.Fill(Talleto_dataDataSet, "station_parameter")
            Else
                OledbConn = New System.Data.OleDb.OleDbConnection(MainModule.ConnectionString)
                OledbConn.Open()
                OledbAdapter = New System.Data.OleDb.OleDbDataAdapter("SELECT * FROM station_parameter ORDER BY ID ASC", OledbConn)
                'dataAdapter.FillSchema(...) retrieves schema information about the table and loads it into the specified DataTable.
                'It is used here for retreiving the AutoIncrement property
                OledbAdapter.FillSchema(Talleto_dataDataSet, SchemaType.Source, "station_parameter")
                OledbAdapter.Fill(Talleto_dataDataSet, "station_parameter")
            End If
        Catch ex As Exception
            ReportException(ex, False)
        End Try
        ' The new-row line is turned back on only after the fill, whether or not the fill
        ' succeeded.
        DataGridView1.AllowUserToAddRows = True
        Try
            DataGridView1.Sort(DataGridView1.Columns(0), System.ComponentModel.ListSortDirection.Descending)
        Catch ex As Exception
            'fehler beim sortieren ignorieren
        End Try
    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            ' GetChanges returns Nothing when no row was added, changed or deleted, so nothing is
            ' sent and the form just closes.
            changes = Talleto_dataDataSet.GetChanges()
            If Not changes Is Nothing Then
                If DataBaseIsMSSQL() = True Then
                    ' The builder attaches itself to the adapter and produces the INSERT, UPDATE
                    ' and DELETE commands from the SELECT text, so it must be created before
                    ' Update is called.
                    Dim commandBuilder As System.Data.Odbc.OdbcCommandBuilder = New System.Data.Odbc.OdbcCommandBuilder(dataAdapter)
                    dataAdapter.Update(Talleto_dataDataSet, "station_parameter")
                    MsgBox("Daten aktualisiert")
                    conn.Close()
                Else
                    Dim OledbcommandBuilder As System.Data.OleDb.OleDbCommandBuilder = New System.Data.OleDb.OleDbCommandBuilder(OledbAdapter)
                    OledbAdapter.Update(Talleto_dataDataSet, "station_parameter")
                    MsgBox("Daten aktualisiert")
                    OledbConn.Close()
                End If
            End If
            Me.Close()
            ' This runs even when nothing was saved, so the main form is always flagged and the
            ' date format is always set again.
            My.Forms.form_main.ColorsChanged = True
            SetDateFormatString()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub dataGridView1_DefaultValuesNeeded( _
        ByVal sender As Object, ByVal e As DataGridViewRowEventArgs) _
        Handles DataGridView1.DefaultValuesNeeded

        With e.Row
            ' A new row starts with empty text in these three columns rather than null.
            .Cells("StationDataGridViewTextBoxColumn").Value = ""
            .Cells("XparameterDataGridViewTextBoxColumn").Value = ""
            .Cells("XvalueDataGridViewTextBoxColumn").Value = ""
        End With

    End Sub


    Private Sub DataGridView1_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError
        ' Conversion or validation errors from the grid appear as a message box instead of the
        ' grid's default error handling.
        MsgBox(e.Exception.Message)
    End Sub
End Class
