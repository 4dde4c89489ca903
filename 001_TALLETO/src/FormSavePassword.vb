''' <summary>
''' Lets the user store a password encrypted in the connsap table, optionally requiring it to match
''' a password the caller already has. Callers open the form through the ShowDialog overload, which
''' sets CorrectPw before the form appears, so the save handler can check against it. With PC
''' encryption checked, the text is encrypted with the licence PCID as key, and otherwise with a
''' fixed key. The pc column records which key was used. A mismatch allows two retries before the
''' form closes without saving.
''' </summary>
Public Class FormSavePassword
    Private CorrectPw As String
    Private WrongPwCount As Integer = 0
    Private Sub CheckBoxPasswortAnzeigen_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxPasswortAnzeigen.CheckedChanged
        If CheckBoxPasswortAnzeigen.Checked = True Then
            TextBoxPasswort.PasswordChar = ""
        Else
            TextBoxPasswort.PasswordChar = "*"
        End If
    End Sub
    Private Sub ButtonSpeichern_Click(sender As Object, e As EventArgs) Handles ButtonSpeichern.Click
        ' A Nothing CorrectPw means no confirmation is required and any text is saved.
        If IsNothing(CorrectPw) OrElse CorrectPw = TextBoxPasswort.Text Then

            'Update password
            Dim passwordString As String
            Dim sb As New System.Text.StringBuilder()
            ' The statement has no WHERE clause, so the password and pc flag are written to every
            ' row of connsap.
            sb.Append("UPDATE connsap SET ")
            If CheckBoxPcVerschlüsselung.Checked Then
                sb.Append(" sappassword = ?,")
                passwordString = Encryption.AES_Encrypt(TextBoxPasswort.Text, SelfHostedWcf.Lizenz.PCID)
            Else
                sb.Append(" sappassword = ?,")
                passwordString = Encryption.AES_Encrypt(TextBoxPasswort.Text, "<ENCRYPTION_KEY>")
            End If

            If CheckBoxPcVerschlüsselung.Checked Then
                sb.Append(" pc = '1'")
            Else
                sb.Append(" pc = '0'")
            End If
            ' The encrypted string is passed with the statement to fill its single ? placeholder.
            DBexecute(sb.ToString, passwordString)

            MsgBox("Passwort erfolgreich gesichert")
            Me.Close()
        Else 'Passwort enthalten aber es ist falsch
            ' With the count starting at 0, the first and second wrong entries clear the box and
            ' allow a retry. The third wrong entry closes the form unsaved.
            If WrongPwCount < 2 Then
                MsgBox("Falsches Passwort, bitte Passwort erneut bestätigen.")
                TextBoxPasswort.Text = ""
                TextBoxPasswort.Focus()
                WrongPwCount = WrongPwCount + 1
            Else
                MsgBox("Falsches Passwort. Es wurde zu häufig ein falsches Passwort eingegeben, das Passwort wurde nicht gespeichert.")
                Close()

            End If

        End If
    End Sub
    Private Sub FormSavePassword_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.F1 Then
            OpenHelp(Me.Name)
        End If
    End Sub
    Private Sub FormSavePassword_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TextBoxPasswort.Focus()
    End Sub

    Private Sub ButtonAbbrechen_Click(sender As Object, e As EventArgs) Handles ButtonAbbrechen.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Overloads the inherited ShowDialog so the expected password is stored before the modal loop
    ''' starts and the form's result is returned.
    ''' </summary>
    Public Overloads Function ShowDialog(Optional pwEntered As String = Nothing) As Object
        CorrectPw = pwEntered
        Dim dialogResult As Object = MyBase.ShowDialog()
        Return dialogResult
    End Function
End Class
