''' <summary>
''' Shows and stores the three license parameters (company code, company name, key) and runs a
''' multi-line action script. On load the boxes are filled from stored parameters; OK either runs
''' the script in txtAction and stays open, or, when that box is empty, saves the three boxes and
''' closes. ACTIVATE lines only fill the boxes, so a second OK is needed to store them, and SQL
''' lines run against the database after one confirmation per script.
''' </summary>
Public Class frmCustomer

    Private Sub frmCustomer_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        txtCompany.Text = ReadParameter("COMPANY")
        txtCompanyName.Text = ReadParameter("COMPANYNAME")
        txtLK.Text = ReadParameter("LICENSEKEY")
    End Sub


    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        If Not txtAction.Text = "" Then
            execAction(txtAction.Text)
            txtAction.Text = ""

        Else
            WriteParameter("COMPANY", txtCompany.Text)
            WriteParameter("COMPANYNAME", txtCompanyName.Text)
            WriteParameter("LICENSEKEY", txtLK.Text)
            Me.Close()
        End If
    End Sub

    Private Sub execAction(ActionString As String)
        Dim Actions() As String
        Dim Action() As String
        Dim CMD As String
        Dim P() As String
        Dim SQLFuellen As Boolean
        Dim SQLstr As String
        Dim intAns As MsgBoxResult

        Try
            'Actions trennen
            Actions = ActionString.Split(vbNewLine)
            SQLFuellen = False
            For Each CMD In Actions
                ' Each line has the form COMMAND§argument; a line without § has no Action(1), so
                ' ACTIVATE or SQL then throws and the Catch ends the script.
                Action = CMD.Split("§")
                LogEntry("Action", LogTypes.LogTypInformation, Action(0), ActionString)

                If Action(0).Trim = "ACTIVATE" Then
                    'Parameter werden als Liste LK;CIDK;Kundenname übergeben
                    P = Action(1).Split(";")
                    txtCompany.Text = P(1)
                    txtCompanyName.Text = P(2)
                    txtLK.Text = P(0)
                ElseIf Action(0).Trim = "SQL" Then
                    ' Confirmation is asked only before the first SQL line; declining stops all
                    ' remaining lines, but lines already run stay executed.
                    If Not SQLFuellen Then
                        intAns = MsgBox("Ein Skript wird SQL-Befehle ausführen. Sie sollten nur Skripte von vertrauenswürdigen Personen ausführen. Sind Sie sicher, dass das Skript ausgeführt werden soll? Dann wählen Sie Ja bzw. Yes.", MsgBoxStyle.YesNo)
                        If intAns = MsgBoxResult.Yes Then
                            SQLFuellen = True
                        Else
                            MsgBox("Ausführung wurde abgebrochen.")
                            LogEntry("Ausführung wurde abgebrochen.", LogTypes.LogTypWarning, "", Action(1))
                            Exit Sub
                        End If


                    End If
                    SQLstr = Action(1)
                    DataBase.Execute(SQLstr)
                Else
                    ' An unknown command is reported, yet the loop still continues with the
                    ' following lines.
                    LogEntry("Not supported Action " & Action(0), LogTypes.LogTypeError, "", "")
                    MsgBox("Not supported Action " & Action(0) & " - stopped")
                End If
            Next
            If SQLFuellen Then
                MsgBox("SQL-Befehle wurden abgearbeitet")
            End If
        Catch ex As Exception
            ' Any exception ends processing of the remaining lines.
            ReportException(ex, False)
        End Try
    End Sub

End Class
