' Shows the rows of tbl_log in DataGridView1, newest first, and lets the user delete them.
' LoadData fills the grid from the database, and the FULLLOG parameter picks a short or a full
' column set. The delete buttons all go through DeleteEntry, which removes the row from the table
' by its id, and then remove the same row from the grid. Resize moves the controls relative to the
' form's bottom edge.
Option Explicit On

Public Class FormLog
    Dim recordsetlog As ADODB.Recordset

    Private Sub FormLog_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.F1 Then

            ' Help is looked up by the form's name.
            OpenHelp(Me.Name)

        End If

    End Sub

    Private Sub FormLog_Load(sender As Object, e As EventArgs) Handles Me.Load
        LoadData()
    End Sub

    Private Sub LoadData()


        Try
            ' Hole recordset aus Database
            Dim qsclogsGekürzt As String = "select id, sdate, styp, stext from tbl_log order by ID desc"

            ' Only the exact value "YES" selects the full column set.
            If ReadParameter("FULLLOG") = "YES" Then

                Dim qsclogs As String = "select id, sdate, styp, stext, suser, sstation, sotype, sobject, stechnical " & _
                                              " from tbl_log order by ID desc"
                recordsetlog = DataBase.Execute(qsclogs)
                FillDataGridViewWithRecordset(DataGridView1, recordsetlog, True, False)
            Else

                recordsetlog = DataBase.Execute(qsclogsGekürzt)


                FillDataGridViewWithRecordset(DataGridView1, recordsetlog, True, True)

            End If


        Catch ex As Exception

            ' On failure the grid keeps whatever it showed before.
            ReportException(ex, False)
        End Try

    End Sub

    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub

    Private Sub DeleteEntry(ByVal row As DataGridViewRow)

        Dim qscdeletelogs As String = "DELETE FROM tbl_log WHERE id = ?;"
        ' Column 0 is id in both queries, so this works in either display mode.
        DBexecute(qscdeletelogs, row.Cells(0).Value)

    End Sub

    Private Sub ButtonEintraglöschen_Click(sender As Object, e As EventArgs) Handles ButtonEintraglöschen.Click
        'rows löschen
        For i As Integer = DataGridView1.SelectedRows.Count - 1 To 0 Step -1
            DeleteEntry(DataGridView1.SelectedRows(i))
            DataGridView1.Rows.RemoveAt(DataGridView1.SelectedRows(i).Index)
        Next

    End Sub

    Private Sub ButtonEinträgeLetzteWoche_Click(sender As Object, e As EventArgs) Handles ButtonEinträgeLetzteWoche.Click
        DeleteOlderThanDays(7)
    End Sub

    Private Sub ButtonEinträgeBestimmteZeit_Click(sender As Object, e As EventArgs) Handles ButtonEinträgeBestimmteZeit.Click
        Dim ndays As Integer
        ' Text that is not an integer deletes nothing; a negative number gives a negative span, so
        ' every row with a past date qualifies.
        If Int32.TryParse(TextBoxAnzahlTage.Text, ndays) Then DeleteOlderThanDays(ndays)
    End Sub

    Private Sub DeleteOlderThanDays(ByVal ndays As Integer)

        Try

            'rows löschen
            Dim span As New TimeSpan(ndays, 0, 0, 0)

            For i As Integer = DataGridView1.RowCount - 1 To 0 Step -1
                ' Column 1 is sdate in both column sets.
                Dim meineZelle As DataGridViewCell = DataGridView1(1, i)
                Dim meinDatum As DateTime
                ' Rows whose date cell does not parse are kept.
                If DateTime.TryParse(meineZelle.Value, meinDatum) Then
                    ' Konvertierung geklappt
                    If Now.Subtract(meinDatum) > span Then
                        DeleteEntry(DataGridView1.Rows(i))
                        DataGridView1.Rows.RemoveAt(i)
                    End If
                End If
            Next

        Catch ex As Exception
            ReportException(ex, False)
        End Try

    End Sub

    Private Sub ButtonAlleEinträgeLöschen_Click(sender As Object, e As EventArgs) Handles ButtonAlleEinträgeLöschen.Click
        ' Only rows currently loaded in the grid are deleted, with one database call per row.
        For i As Integer = DataGridView1.Rows.Count - 1 To 0 Step -1
            DeleteEntry(DataGridView1.Rows(i))
            DataGridView1.Rows.RemoveAt(i)
        Next
    End Sub

    Private Sub ButtonSchließen_Click(sender As Object, e As EventArgs) Handles ButtonSchließen.Click
        Me.Close()
    End Sub

    Private Sub FormLog_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        ' The offsets are fixed: at a height of 600 the grid is 487 high and the first button row
        ' sits at y 493.
        DataGridView1.Size = New Size(DataGridView1.Size.Width, Me.Size.Height - 113)
        ButtonEintraglöschen.Location = New System.Drawing.Point(12, Size.Height - 107)
        ButtonEinträgeLetzteWoche.Location = New System.Drawing.Point(121, Size.Height - 107)
        ButtonEinträgeBestimmteZeit.Location = New System.Drawing.Point(230, Size.Height - 107)
        ButtonAlleEinträgeLöschen.Location = New System.Drawing.Point(363, Size.Height - 107)

        LabelAnzahlTage.Location = New System.Drawing.Point(227, Size.Height - 67)
        TextBoxAnzahlTage.Location = New System.Drawing.Point(321, Size.Height - 70)
        ButtonSchließen.Location = New System.Drawing.Point(363, Size.Height - 70)
    End Sub


    Private Sub ButtonReload_Click(sender As Object, e As EventArgs) Handles ButtonReload.Click
        ' Re-reads the table, so a changed FULLLOG value takes effect here.
        LoadData()
    End Sub

    
End Class
