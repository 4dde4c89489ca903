''' <summary>
''' Dialog for editing the database connection string and the load-from-database flag. Load fills
''' the controls from LocalSettings and My.Settings. OK saves both stores, drops any current
''' connection, reopens DataBase with the new string and rebuilds the main form's color table.
''' Cancel closes without saving anything.
''' </summary>
Public Class formDBSettings

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        LocalSettings.ConnectionString = TextBoxConnect.Text
        My.Settings.DB_load = CheckBoxLoadfromDB.Checked
        My.Settings.Save()

        LocalSettings.Save()

        Try
            ' Any error from Close is ignored, so the reopen below still runs even if no
            ' connection was open.
            DataBase.Close()
        Catch ex As Exception

        End Try

        Try
            DataBase.Open(LocalSettings.ConnectionString)
            ' MainModule.ConnectionString changes only after Open succeeds. If Open fails, the
            ' message is shown but the settings already saved keep the new string.
            MainModule.ConnectionString = LocalSettings.ConnectionString
            Try
                form_main.CreateColorTable()
            Catch ex As Exception
            End Try
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Me.Close()

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub

    Private Sub formDBSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        TextBoxConnect.Text = LocalSettings.ConnectionString
        CheckBoxLoadfromDB.Checked = My.Settings.DB_load

    End Sub

    Private Sub ButtonDefault_Click(sender As Object, e As EventArgs) Handles ButtonDefault.Click
        TextBoxConnect.Text = form_main.getDefaultMDBpath()
    End Sub
End Class
