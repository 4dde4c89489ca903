' Modal login dialog that copies SAP connection settings into a caller-supplied
' RfcConfigParameters and checks them by pinging the destination. On load it prefills the fields
' from the first connsap row. After a good ping it can store the non-password fields in connsap
' and pass the password to FormSavePassword. ShowDialog returns 0 on success, 1 for invalid
' parameters, 2 for other failures and 3 when the dialog was not confirmed.
Imports SAP.Middleware.Connector

Public Class FormSAPNcoLogin
    ''' <summary>
    ''' Only the OK button sets this True, so closing the window any other way makes ShowDialog
    ''' return 3.
    ''' </summary>
    Dim ok As Boolean = False

    Public Function ShowDialog(ByRef parameters As RfcConfigParameters) As Integer
        Dim retValue = 2

        ' The base dialog result is ignored; the outcome is decided by ok once the form closes.
        MyBase.ShowDialog()

        If Not ok Then Return 3

        Try
            ' The caller's parameters object is filled before connecting, so it holds the entered
            ' values even if the ping fails.
            parameters("ASHOST") = TextBoxHost.Text
            parameters("LANG") = TextBoxSprache.Text
            parameters("SYSNR") = TextBoxSysnum.Text
            parameters("USER") = TextBoxBenutzer.Text
            parameters("CLIENT") = TextBoxMandant.Text
            parameters("PASSWD") = TextBoxPasswort.Text

            Try
                Dim sap = RfcDestinationManager.GetDestination(parameters)
                ' Ping makes a round trip, so wrong host or credentials fail here rather than at
                ' the caller's first call.
                sap.Ping()

                retValue = 0

            Catch ex As RfcInvalidParameterException
                MsgBox("Vebinden Fehlgeschlagen. " & ex.Message)
                retValue = 1
                Return retValue
            Catch exsap As RfcBaseException
                MsgBox("Verbinden Fehlgeschlagen. " & exsap.Message)
                retValue = 2
                Return retValue
            End Try

            If CheckBoxSave.Checked Then
                MsgBox("Verbinden erfolgreich, bitte bestätigen Sie das Passwort zum speichern.")

                ' Matches on all five fields to decide between inserting a new row and updating
                ' the existing one.
                Dim SQL As String = "Select * from connsap where applicationserver = ? and lang = ? and sysnum = ? and suser = ? and client = ?"

                Dim conn = DBexecute(SQL, Me.TextBoxHost.Text, Me.TextBoxSprache.Text, Me.TextBoxSysnum.Text, _
                                     Me.TextBoxBenutzer.Text, Me.TextBoxMandant.Text)

                If conn.RecordCount = 0 Then
                    SQL = "INSERT INTO connsap (applicationserver, lang, sysnum, suser, client) VALUES (?, ?, ?, ?, ?) "
                    DBexecute(SQL, Me.TextBoxHost.Text, Me.TextBoxSprache.Text, Me.TextBoxSysnum.Text, _
                                         Me.TextBoxBenutzer.Text, Me.TextBoxMandant.Text)
                Else
                    SQL = "UPDATE connsap SET applicationserver = ?, lang = ?, sysnum = ?, suser = ?, client = ? where applicationserver = ? and lang = ? and sysnum = ? and suser = ? and client = ?"
                    DBexecute(SQL, Me.TextBoxHost.Text, Me.TextBoxSprache.Text, Me.TextBoxSysnum.Text, _
                                         Me.TextBoxBenutzer.Text, Me.TextBoxMandant.Text, Me.TextBoxHost.Text, Me.TextBoxSprache.Text, _
                                         Me.TextBoxSysnum.Text, Me.TextBoxBenutzer.Text, Me.TextBoxMandant.Text)

                End If

                FormSavePassword.ShowDialog(TextBoxPasswort.Text)
            Else
                MsgBox("Verbinden erfolgreich")
            End If

        Catch ex As Exception
            ' Any other error, including a database failure while saving after a successful ping,
            ' yields 2.
            retValue = 2
        End Try

        Return retValue
    End Function

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        ok = True
        Me.Close()
    End Sub

    Private Sub FormSAPNcoLogin_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' If connsap is empty, the exception is swallowed and the fields stay blank; the
            ' password is never prefilled.
            Dim conn = DataBase.Execute("SELECT * FROM connsap")
            conn.MoveFirst()

            Me.TextBoxMandant.Text = conn.Fields("client").Value
            Me.TextBoxSprache.Text = conn.Fields("lang").Value
            Me.TextBoxBenutzer.Text = conn.Fields("suser").Value
            Me.TextBoxHost.Text = conn.Fields("applicationserver").Value
            Me.TextBoxSysnum.Text = conn.Fields("sysnum").Value
            Me.TextBoxPasswort.Text = String.Empty

        Catch ex As Exception

        End Try
    End Sub

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        ok = False
        Me.Close()
    End Sub
End Class
