' Loads the t4s_config table into the form's dataset for grid editing and writes the edits back.
' On load, when DataBaseIsMSSQL() is true it fills through ODBC; otherwise it uses OLE DB, sorted
' by xkey. The ODBC adapter and connection are kept in fields so the save button can reuse them.
' Saving acts only when the dataset has pending changes, then closes the form.
Imports System.Data.OleDb
Imports System.Data.Odbc
Public Class formt4sconfig

    Private changes As talleto_dataDataSet
    Private dataAdapter As OdbcDataAdapter
    Private conn As OdbcConnection
    Private OledbAdapter As OleDbDataAdapter
    Private OledbConn As OleDbConnection

    Private Sub formt4sconfig_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Under Mono the grid shows no rows filled in while its new-row line is pending, so that line
        ' is off during the fill.
        DataGridView1.AllowUserToAddRows = False
        Try
            If DataBaseIsMSSQL() Then
                conn = New OdbcConnection()
                conn.ConnectionString = MainModule.ConnectionString
                conn.Open()
                dataAdapter = New OdbcDataAdapter("SELECT * FROM t4s_config", conn)
                ' FillSchema runs before Fill so the table gets the source's key columns; row
                ' updates and the command builder depend on that key.
                dataAdapter.FillSchema(Talleto_dataDataSet, SchemaType.Source, "t4s_config")
                dataAdapter.Fill(Talleto_dataDataSet, "t4s_config")
            Else
                OledbConn = New OleDbConnection(MainModule.ConnectionString)
                OledbConn.Open()
                OledbAdapter = New OleDbDataAdapter("SELECT * FROM t4s_config ORDER BY xkey", OledbConn)
                OledbAdapter.FillSchema(Talleto_dataDataSet, SchemaType.Source, "t4s_config")
                OledbAdapter.Fill(Talleto_dataDataSet, "t4s_config")
            End If
        Catch ex As System.Exception
            ReportException(ex, False)
        End Try
        ' This runs after the Try block, so the new-row line comes back even when loading failed.
        DataGridView1.AllowUserToAddRows = True

    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try

            changes = Talleto_dataDataSet.GetChanges

            If Not changes Is Nothing Then
                If DataBaseIsMSSQL() Then
                    ' Creating the builder attaches it to the adapter, and Update then uses its
                    ' generated insert, update and delete commands.
                    Dim commandBuilder As New System.Data.Odbc.OdbcCommandBuilder(dataAdapter)
                    ' The whole dataset is passed, but Update sends only rows that are added,
                    ' modified or deleted.
                    dataAdapter.Update(Talleto_dataDataSet, "t4s_config")
                    MsgBox("Daten aktualisiert")
                    conn.Close()


                Else
                    t4sconfigTableAdapter.Update(changes)
                    MsgBox("Daten aktualisiert")
                End If
            End If
            ' The form also closes when nothing changed; after an exception it stays open.
            Me.Close()

        Catch exx As Exception
            MsgBox(exx.ToString)
        End Try


    End Sub


    ''' <summary>
    ''' New rows start with empty strings rather than nulls in all three cells.
    ''' </summary>
    Private Sub dataGridView1_DefaultValuesNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles DataGridView1.DefaultValuesNeeded
        With e.Row
            .Cells("XkeyDataGridViewTextBoxColumn").Value = ""
            .Cells("RemDataGridViewTextBoxColumn").Value = ""
            .Cells("XvalueDataGridViewTextBoxColumn").Value = ""
        End With
    End Sub
    Private Sub DataGridView1_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError
        MsgBox(e.Exception.Message)
    End Sub

    Private Sub BindingSource1_CurrentChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BindingSource1.CurrentChanged

    End Sub
End Class
