''' <summary>
''' Opens formParameter when the typed PIN matches a number built from the current date and hour,
''' and logs every attempt either way.
''' </summary>
Public Class formCheckPIN

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If CheckPIN(TextBox1.Text) Then
            Dim p As New formParameter
            p.Show()
            LogEntry("F12 called, PIN correct", MainModule.LogTypes.LogTypInformation, "", "")
            Me.Close()
        Else
            LogEntry("F12 called, PIN wrong:" & TextBox1.Text, LogTypes.LogTypeError, "", "")
            MsgBox("Falsche PIN")
        End If
    End Sub
    Private Function CheckPIN(ByVal input As String) As Boolean
        Dim j As Integer
        ' Two-digit year times 100 plus month, added to day times 100 plus hour; year 24, month 5,
        ' day 17, hour 9 give 2405 + 1709 = 4114, compared as text.
        j = (Now.Year.ToString.Substring(2, 2) * 100)
        j = j + Now.Month
        Dim m As Integer
        m = Now.Day * 100
        m = m + Now.Hour
        Dim o As Integer
        o = j + m
        Return o.ToString = input
    End Function
End Class
