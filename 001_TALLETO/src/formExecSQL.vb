''' <summary>
''' Dialog that runs a typed SQL statement against DataBase after a yes/no confirmation, logs it and
''' closes. It works only when the system parameter EXECSQL reads "ON"; otherwise Load shows a
''' notice and closes the form.
''' </summary>
Public Class formExecSQL

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        Dim ret As MsgBoxResult

        ret = MsgBox("SQL Befehl ausführen?", MsgBoxStyle.YesNo)

        Try
            If ret = MsgBoxResult.Yes Then
                Dim strSQL As String
                strSQL = txtSQL.Text
                DataBase.Execute(strSQL)
                LogEntry("Exec SQL command" + strSQL, LogTypes.LogTypInformation, "", "")
                Me.Close()
            End If
        Catch ex As Exception
            ' On failure the form stays open with the SQL still in the text box, so it can be
            ' corrected and run again.
            ReportException(ex, False)
        End Try

    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click

        Me.Close()

    End Sub

    Private Sub formExecSQL_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim execSqlSetting As String
        'System parameter
        execSqlSetting = ReadParameter("EXECSQL")
        ' The comparison is case-sensitive, so a value such as "on" still blocks the form.
        If execSqlSetting <> "ON" Then
            MsgBox("Bitte Paramter EXECSQL setzen")
            Me.Close()
        End If

    End Sub
End Class
