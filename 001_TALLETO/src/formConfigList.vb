''' <summary>
''' Lets the user edit the tbl_asset_config rows in a grid and save them to either an ODBC (SQL
''' Server) or an OLE DB (Access) database, as chosen by DataBaseIsMSSQL. Load fills the designer's
''' typed DataSet through an adapter whose connection stays open. Save sends the DataSet's pending
''' changes through that same adapter and then closes the connection. If that save throws, a
''' fallback moves every pos value into a far-off range, saves, moves the values back and saves
''' again. The grid fills in defaults for new rows and shows binding errors in a message box.
''' </summary>
Public Class formConfigList

    ''' <summary>
    ''' Holds only the pending rows from GetChanges and is used just to test whether anything
    ''' changed; updates always go through the full DataSet.
    ''' </summary>
    Dim changes As talleto_dataDataSet
    Dim dataAdapter As Odbc.OdbcDataAdapter
    Dim conn As Odbc.OdbcConnection
    Dim OledbAdapter As OleDb.OleDbDataAdapter
    Dim OledbConn As OleDb.OleDbConnection

    Private Sub formConfigList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            If DataBaseIsMSSQL() Then
                'MSSQL
                conn = New Odbc.OdbcConnection
                conn.ConnectionString = MainModule.ConnectionString

                conn.Open()
                ' The adapter is kept in a field because Save reuses it, so Load must have run
                ' first.
                dataAdapter = New Odbc.OdbcDataAdapter("SELECT * FROM tbl_asset_config ORDER BY pos", conn)
                ' FillSchema runs before Fill so the table gets the source's key, which the
                ' command builder needs to generate UPDATE and DELETE statements.
                dataAdapter.FillSchema(Talleto_dataDataSet, SchemaType.Source, "tbl_asset_config")
                dataAdapter.Fill(Talleto_dataDataSet, "tbl_asset_config")

            Else
                OledbConn = New OleDb.OleDbConnection(MainModule.ConnectionString)
                'AccessDB
                OledbConn.Open()
                OledbAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM tbl_asset_config ORDER BY pos", OledbConn)
                OledbAdapter.FillSchema(Talleto_dataDataSet, SchemaType.Source, "tbl_asset_config")
                OledbAdapter.Fill(Talleto_dataDataSet, "tbl_asset_config")
            End If

        Catch ex As Exception
            ReportException(ex, False)
        End Try


    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Try
            Dim CB As Odbc.OdbcCommandBuilder
            Dim OBCB As OleDb.OleDbCommandBuilder

            ' GetChanges returns Nothing when no row was added, modified or deleted, so nothing is
            ' written and the form simply closes.
            changes = Talleto_dataDataSet.GetChanges()

            If Not (changes Is Nothing) Then
                If DataBaseIsMSSQL() Then
                    ' A command builder attaches itself to the adapter and derives its insert,
                    ' update and delete commands from the SELECT, so it is created even though the
                    ' variable is never read.
                    CB = New Odbc.OdbcCommandBuilder(dataAdapter)
                    dataAdapter.Update(Talleto_dataDataSet, "tbl_asset_config")
                    MsgBox("Daten aktualisiert")
                    conn.Close()
                Else
                    OBCB = New OleDb.OleDbCommandBuilder(OledbAdapter)
                    OledbAdapter.Update(Talleto_dataDataSet, "tbl_asset_config")
                    MsgBox("Daten aktualisiert")
                    OledbConn.Close()
                End If
            End If
            Me.Close()
        Catch ex As Exception
            ' Positive p becomes Int32.MaxValue - p (3 becomes 2147483644), and zero or negative p
            ' becomes Int32.MinValue - p. Running the same mapping a second time restores the
            ' original value.
            Try
                For Each row As DataGridViewRow In DataGridView1.Rows
                    If row.Cells("PosDataGridViewTextBoxColumn").Value > 0 Then
                        row.Cells("PosDataGridViewTextBoxColumn").Value = Int32.MaxValue - row.Cells("PosDataGridViewTextBoxColumn").Value
                    Else
                        row.Cells("PosDataGridViewTextBoxColumn").Value = Int32.MinValue - row.Cells("PosDataGridViewTextBoxColumn").Value
                    End If

                Next row

                ' This first save writes the remapped pos values, and the save below then writes
                ' the originals back.
                changes = Talleto_dataDataSet.GetChanges()
                Dim CB As Odbc.OdbcCommandBuilder
                If Not (changes Is Nothing) Then
                    If DataBaseIsMSSQL() Then
                        CB = New Odbc.OdbcCommandBuilder(dataAdapter)
                        dataAdapter.Update(Talleto_dataDataSet, "tbl_asset_config")
                    Else
                        ' This Access branch uses the designer table adapter rather than
                        ' OledbAdapter.
                        Tbl_asset_configTableAdapter.Update(Talleto_dataDataSet)
                    End If
                End If

                For Each row As DataGridViewRow In DataGridView1.Rows
                    If row.Cells("PosDataGridViewTextBoxColumn").Value > 0 Then
                        row.Cells("PosDataGridViewTextBoxColumn").Value = Int32.MaxValue - row.Cells("PosDataGridViewTextBoxColumn").Value
                    Else
                        row.Cells("PosDataGridViewTextBoxColumn").Value = Int32.MinValue - row.Cells("PosDataGridViewTextBoxColumn").Value
                    End If

                Next row

                changes = Talleto_dataDataSet.GetChanges()

                If Not (changes Is Nothing) Then
                    If DataBaseIsMSSQL() Then
                        CB = New Odbc.OdbcCommandBuilder(dataAdapter)
                        dataAdapter.Update(Talleto_dataDataSet, "tbl_asset_config")
                        MsgBox("Daten aktualisiert")
                        conn.Close()
                    Else
                        Tbl_asset_configTableAdapter.Update(Talleto_dataDataSet)
                        MsgBox("Daten aktualisiert")

                    End If

                End If
                Me.Close()

            Catch ex1 As Exception
                ' Shows the original save exception, not the one thrown in this fallback.
                MsgBox(ex.ToString)
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Gives new rows non-null starting values for the checkbox, text and width columns.
    ''' </summary>
    Private Sub dataGridView1_DefaultValuesNeeded(sender As Object, _
            ByVal e As DataGridViewRowEventArgs) _
            Handles DataGridView1.DefaultValuesNeeded
        With e.Row
            .Cells("DisplayDataGridViewCheckBoxColumn").Value = False
            .Cells("ReadonlyDataGridViewCheckBoxColumn").Value = False
            .Cells("DisplayonscannerDataGridViewCheckBoxColumn").Value = False
            .Cells("FieldDataGridViewTextBoxColumn").Value = ""
            .Cells("HtextDataGridViewTextBoxColumn").Value = ""
            .Cells("FwidthDataGridViewTextBoxColumn").Value = 0
        End With
    End Sub

    Private Sub DataGridView1_DataError(sender As Object, _
            e As DataGridViewDataErrorEventArgs) _
            Handles DataGridView1.DataError

        ' Handling DataError replaces the grid's default error dialog with just the message text.
        MsgBox((e.Exception.Message))
    End Sub


End Class
